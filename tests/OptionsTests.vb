Imports System.IO
Imports System.Windows.Forms
Imports Autodesk.AutoCAD
Imports adds2009

''' <summary>The add-in's tab of the Options dialog.</summary>
Public Class OptionsTests
    Inherits AcadTest

    Public Sub New()
        ' The tab is added per test and removed in Dispose, so it does not outlive the test.
        ControlOptions.AddTabDialog()
    End Sub

    Public Overrides Sub Dispose()
        ControlOptions.RemoveTabDialog()
        MyBase.Dispose()
    End Sub

    <Fact>
    Public Sub TabShowsTheStoredSettingsAndOkAppliesTheChanges()
        ClearProfile()
        Module1.CheckAddMenu(False)
        Install()
        ' Stored settings that the tab must show as ticks: 1 is ticked and 0 is unticked.
        For Each pair As String() In {({"adds_UseAddmenu", "1"}), ({"adds_UseToolbar", "1"}), ({"adds_UseMenubar", "0"}), ({"adds_UseRibbon", "1"}), ({"adds_UseAnno", "0"})}
            Reg.SetEnvA(pair(0), pair(1))
        Next
        Dim template As String = Path.Combine(adds.Tools.AcadTemplateDwgPath, "adds.dwt")
        ' Empty template files, so each template path the options can point at exists.
        For Each name As String In {"adds.dwt", "adds3D.dwt", "adds3D_A.dwt"}
            File.WriteAllText(Path.Combine(adds.Tools.AcadTemplateDwgPath, name), "")
        Next
        adds.Tools.AcadQNewTemplateFile = template
        Dim shown As ControlOptions = Nothing
        ' The handler runs when the dialog titled Options opens during the OPTIONS command below.
        UI.OnForm(Of Form)(Sub(f)
                               Dim tabs As TabControl = UI.Find(Of TabControl)(f, "Tabs")
                               ' The add-in's page is the eleventh tab, index 10.
                               Assert.Equal("アドメニュー", tabs.TabPages(10).Text)
                               shown = tabs.TabPages(10).Controls.OfType(Of ControlOptions)().Single()
                               Assert.Equal({True, True, False, True, False, True, True, True},
                                            {shown.CheckBoxUseAddmenu.Checked, shown.CheckBoxToolbar.Checked, shown.CheckBoxMenubar.Checked,
                                             shown.CheckBoxRibbon.Checked, shown.CheckBoxAnno.Checked, shown.RadioButton1.Checked, shown.RadioButtonLayout.Checked, shown.RadioButton2.Enabled})
                               Assert.Equal(template, shown.TextBoxTemplateFile.Text)
                               shown.CheckBoxToolbar.Checked = False
                               shown.CheckBoxAnno.Checked = True
                               shown.RadioButton2.Checked = True
                               shown.RadioButtonModel.Checked = True
                               ' Yes answers the question that is asked when annotative is
                               ' switched on.
                               UI.Answer = DialogResult.Yes
                               UI.Find(Of Button)(f, "ButtonOK").PerformClick()
                           End Sub, "Options")
        Host.Execute("OPTIONS")

        Assert.NotNull(shown)
        ' After OK the changed flags are stored and the ADDS toolbars are hidden, while Add_Layers
        ' stays visible. The annotative set-up turns on DIMANNO and the Standard text and
        ' multileader styles, and the new choices make adds3D_A.dwt the QNew template.
        Assert.Equal({"0", "1", "0", "1"}, {"adds_UseToolbar", "adds_UseAnno", "adds_UseMenubar", "adds_UseRibbon"}.Select(Function(n) Reg.GetEnvA(n)))
        Assert.All(App.MenuGroups.Item("ADDS").Toolbars.Cast(Of Interop.AcadToolbar)(), Sub(t) Assert.False(t.Visible))
        Assert.True(App.MenuGroups.Item("ADDLAYERS").Toolbars.Item("Add_Layers").Visible)
        Assert.Contains("異尺度対応に変更しますか", UI.Messages.Single())
        Assert.Equal(1, adds.SysVar.SysVarInteger("DIMANNO"))
        Assert.True(adds.Tools.getTextStyleAnno("Standard") And adds.Tools.getMLeaderStyleAnno("Standard"))
        Assert.Equal(0, adds.SysVar.SysVarInteger("SAVEFIDELITY"))
        Assert.Equal(Path.Combine(adds.Tools.AcadTemplateDwgPath, "adds3D_A.dwt"), adds.Tools.AcadQNewTemplateFile)
        ' The ribbon command was only sent, so it appears in the output after RunSent.
        RunSent()
        Assert.Contains("""_RIBBON""", Output)
    End Sub

    <Fact>
    Public Sub OptionsCommandTextOpensTheAddInTab()
        Dim selected As String = Nothing
        UI.OnForm(Of Form)(Sub(f)
                               selected = UI.Find(Of TabControl)(f, "Tabs").SelectedTab.Text
                               f.Close()
                           End Sub, "Options")
        ' The sent text opens Options at index 10, the add-in's tab. RunSent runs it, and the
        ' handler closes the dialog.
        adds.Tools.SendCommand("+OPTIONS 10")
        RunSent()
        Assert.Equal("アドメニュー", selected)
    End Sub
End Class
