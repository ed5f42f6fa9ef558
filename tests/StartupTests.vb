Imports System.IO
Imports Autodesk.AutoCAD
Imports Autodesk.AutoCAD.ApplicationServices
Imports adds2009
Imports adds2009.Adds2009

''' <summary>Start-up: the add-in's first questions, the menu set-up and the status pane.</summary>
Public Class StartupTests
    Inherits AcadTest

    ''' <summary>
    ''' Runs the add-in's start-up, then removes the Options tab again so repeated starts within one
    ''' test do not stack it.
    ''' </summary>
    Private Sub Start()
        Dim ext As New ExtensionApplication
        ext.Initialize()
        ControlOptions.RemoveTabDialog()
    End Sub

    Private Function Pane() As Windows.Pane
        Return Application.StatusBar.Panes.Single()
    End Function

    <Fact>
    Public Sub NotUsingIsStoredAndNotAskedAgain()
        ClearProfile()
        ' 102 answers the first question as not using the add-in, and 2 is stored. The second
        ' start reports that it is not used without asking, so the question appears once and Split
        ' gives 2 parts.
        Input("102" & vbLf & vbLf)
        Start()
        Assert.Equal("2", Reg.GetEnvA("adds_UseAddmenu"))
        Input("")
        Start()
        Assert.Equal(2, Split(Output, "アドメニューを使いますか？").Length)
        Assert.Contains("アドメニューを使いません", Output)
        Assert.Equal("2", Reg.GetEnvA("adds_UseAddmenu"))
    End Sub

    <Fact>
    Public Sub UsingWithTheRibbonSetsUpTheMenus()
        ClearProfile()
        Module1.CheckAddMenu(False)
        Dim location As String = Install()
        ' 101 and then 201 answer the two questions. The stored flags show that the second answer
        ' picked the ribbon.
        Input("101" & vbLf & vbLf & "201" & vbLf & vbLf)
        Start()

        Assert.Equal({"1", "1", "0", "0", "0"}, {"adds_UseAddmenu", "adds_UseRibbon", "adds_UseToolbar", "adds_UseMenubar", "adds_Newuser"}.Select(Function(n) Reg.GetEnvA(n)))
        Assert.True(File.Exists(Path.Combine(Reg.AddsAppData, "AddLayers.CUI")))
        Dim support As String = App.Preferences.Files.SupportPath
        ' Both the install folder and the app-data folder are on the support path, each followed
        ' by a semicolon.
        Assert.Contains(location & ";", support)
        Assert.Contains(Path.GetDirectoryName(Path.Combine(Reg.AddsAppData, "x")) & ";", support)
        For Each copied As String In {Path.Combine(adds.Tools.AcadPrinterStyleSheetPath, "A3.ctb"), Path.Combine(adds.Tools.AcadTemplateDwgPath, "adds3D_A.dwt")}
            Assert.True(File.Exists(copied), copied)
        Next
        Dim addsGroup As Interop.AcadMenuGroup = App.MenuGroups.Item("ADDS")
        ' All eight ADDS toolbars are loaded but hidden. The layer toolbar shows, and the add-in's
        ' menu is last on the menu bar.
        Assert.Equal(8, addsGroup.Toolbars.Count)
        Assert.All(addsGroup.Toolbars.Cast(Of Interop.AcadToolbar)(), Sub(t) Assert.False(t.Visible))
        Assert.True(App.MenuGroups.Item("ADDLAYERS").Toolbars.Item("Add_Layers").Visible)
        Assert.Equal("アドメニュー (&A)", App.MenuBar.Item(App.MenuBar.Count - 1).Name)
        Assert.Equal(" 全表示中 ", Pane().Text)
        Assert.Contains("アドメニューを設定しました", Output)
        Assert.Contains("初期化しました", Output)
    End Sub

    <Fact>
    Public Sub CancelAsksAgainAtTheNextStart()
        ClearProfile()
        ' With no answer, 0 is stored and the next start asks again: two occurrences of the
        ' question, so Split gives three parts.
        Start()
        Assert.Equal("0", Reg.GetEnvA("adds_UseAddmenu"))
        Start()
        Assert.Equal(3, Split(Output, "アドメニューを使いますか？").Length)
    End Sub

    <Fact>
    Public Sub NewDrawingRefreshesThePane()
        ClearProfile()
        Install()
        Reg.SetEnvA("adds_UseAddmenu", "1")
        Start()
        ' Hiding a line and refreshing puts the pane into its isolation text. NEW must reset it
        ' for the new drawing, with no Refresh call here.
        Entity(Of DatabaseServices.Line)(AddLine(0, 0, 1, 1)).Visible = False
        AppPane.GetInstance().Refresh()
        Assert.Equal("隔離表示中", Pane().Text)
        Host.Execute("NEW")
        Assert.Equal(" 全表示中 ", Pane().Text)
    End Sub

    <Fact>
    Public Sub InstallFolderKeptForTheUserIsReadAtTheNextStart()
        ' Removes the machine-wide key and keeps the folder only under the current user. A fresh
        ' registry object, built through its non-public constructor, must read the folder from
        ' there.
        Dim key As String = "Software\TalvaTec\AddMenu21\Ver9\2009"
        Microsoft.Win32.Registry.LocalMachine.DeleteSubKeyTree(key, False)
        Microsoft.Win32.Registry.CurrentUser.CreateSubKey(key).SetValue("Location", "/home/user/adds/")
        Dim restarted As adds.AcadRegistry = CType(Activator.CreateInstance(GetType(adds.AcadRegistry), True), adds.AcadRegistry)
        Assert.Equal("/home/user/adds/", restarted.AddsLocation)
    End Sub
End Class
