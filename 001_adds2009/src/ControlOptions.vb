' Adds an "アドメニュー" tab to AutoCAD's Options dialog, where users view and change the add-on's
' stored preferences, the QNEW template path, SAVEFIDELITY, annotative styles and which menus,
' toolbars and ribbon are shown. AddTabDialog hooks TabHandler to the dialog's display event. Each
' display builds a fresh control, whose Load reads settings through AcadReg and whose OnOk runs
' when the dialog is confirmed. The change handlers keep the template labels, radio buttons and
' path box consistent, and set CheckBoxDoit so that OnOk applies interface changes. Option Compare
' Text makes the = and Like comparisons on template file names and folders case-insensitive.
Option Compare Text

Imports Autodesk.AutoCAD.ApplicationServices
Imports acerr = Autodesk.AutoCAD.ErrorStatus
Imports acrx = Autodesk.AutoCAD.Runtime
Imports adrx = Autodesk.AutoCAD.Runtime
Imports Win32 = Microsoft.Win32
Imports acst = Autodesk.AutoCAD.Interop

Public Partial Class ControlOptions
    ''' <summary>
    ''' Shared by Load and OnOk for reading and writing the "adds_*" environment values; it is
    ''' obtained once per control instance.
    ''' </summary>
    Dim AcadReg As adds.AcadRegistry = adds.AcadRegistry.GetInstance

    Sub New()

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。

    End Sub

    ''' <summary>
    ''' Runs as the TabbedDialogAction registered in TabHandler when the Options dialog is
    ''' confirmed. Any exception stops the remaining steps and is reported under the tab's title.
    ''' </summary>
    Public Sub OnOk()
        Try
            If CheckBoxUseAddmenu.Checked Then
                AcadReg.SetEnvA("adds_UseAddmenu", "1")
                Module1.CheckAddMenu(True)
            Else
                ' Off is stored as "2", not "0". Load treats anything other than "1" as off, so it
                ' reads back unchecked.
                AcadReg.SetEnvA("adds_UseAddmenu", "2")
            End If
            ' ChangeAnno records whether the drawing is annotative now (DIMANNO = 1), so
            ' SetDwgAnno is offered only when the checkbox disagrees. For example, checked with
            ' DIMANNO 0 offers conversion to annotative, while checked with DIMANNO 1 does
            ' nothing.
            Dim ChangeAnno As Boolean = False
            If adds.SysVar.SysVarInteger("DIMANNO") = 1 Then
                ChangeAnno = True
            End If
            If CheckBoxAnno.Checked Then
                AcadReg.SetEnvA("adds_UseAnno", "1")
                If Not ChangeAnno Then
                    SetDwgAnno(True)
                End If
            Else
                AcadReg.SetEnvA("adds_UseAnno", "0")
                If ChangeAnno Then
                    SetDwgAnno(False)
                End If
            End If
            ' Written whatever radio is selected, so a hand-edited path in the box becomes the
            ' QNEW template.
            adds.Tools.AcadQNewTemplateFile = TextBoxTemplateFile.Text
            ' Still written when the fidelity radios are disabled because annotative use is off.
            If RadioButtonModel.Checked Then
                adds.SysVar.SysVarInteger("SAVEFIDELITY") = 0
            Else
                adds.SysVar.SysVarInteger("SAVEFIDELITY") = 1
            End If
            ' Interface changes are applied only when CheckBoxDoit is set. Load clears it and the
            ' toolbar, menubar and ribbon handlers set it.
            If CheckBoxDoit.Checked Then
                Dim acadApp As acst.AcadApplication = Application.AcadApplication
                Dim oDoc As acst.AcadDocument = acadApp.ActiveDocument
                Dim oMenuGroup As acst.AcadMenuGroup
                Dim oMenuGroups As acst.AcadMenuGroups
                Dim oToolbars As acst.AcadToolbars
                Dim oToolbar As acst.AcadToolbar
                oMenuGroups = acadApp.MenuGroups
                ' Item throws if the "adds" menu group is not loaded. The outer Catch then skips
                ' the toolbar, menubar and ribbon steps.
                oMenuGroup = oMenuGroups.Item("adds")
                oToolbars = oMenuGroup.Toolbars
                ' Every toolbar in the group is hidden first, so only the eight named below
                ' reappear, and only when toolbars are chosen.
                For Each oToolbar In oToolbars
                    oToolbar.Visible = False
                Next
                If CheckBoxToolbar.Checked Then
                    AcadReg.SetEnvA("adds_UseToolbar", "1")
                    oToolbars.Item("Adds_文字スタイル").Visible = True
                    oToolbars.Item("Adds_寸法スタイル").Visible = True
                    oToolbars.Item("Adds_表スタイル").Visible = True
                    oToolbars.Item("Adds_プロパティ").Visible = True
                    oToolbars.Item("Adds_標準").Visible = True
                    oToolbars.Item("Adds_作図").Visible = True
                    oToolbars.Item("Adds_編集").Visible = True
                    oToolbars.Item("Adds_画層管理").Visible = True
                Else
                    AcadReg.SetEnvA("adds_UseToolbar", "0")
                End If
                ' Shown regardless of the toolbar checkbox.
                oMenuGroups.Item("ADDLAYERS").Toolbars.Item("Add_Layers").Visible = True
                If CheckBoxMenubar.Checked Then
                    ' A failure to set MENUBAR is ignored, and Finally still stores the user's
                    ' choice.
                    Try
                        adds.SysVar.SysVarInteger("MENUBAR") = 1
                    Catch ex As Exception
                    Finally
                        AcadReg.SetEnvA("adds_UseMenubar", "1")
                    End Try
                Else
                    Try
                        adds.SysVar.SysVarInteger("MENUBAR") = 0
                    Catch ex As Exception
                    Finally
                        AcadReg.SetEnvA("adds_UseMenubar", "0")
                    End Try
                End If
                If CheckBoxRibbon.Checked Then
                    Try
                        ' The ribbon is toggled by command rather than by a system variable. Send
                        ' errors are ignored as for MENUBAR.
                        adds.Tools.SendCommand("_RIBBON")
                    Catch ex As Exception
                    Finally
                        AcadReg.SetEnvA("adds_UseRibbon", "1")
                    End Try
                Else
                    Try
                        adds.Tools.SendCommand("_RIBBONCLOSE")
                    Catch ex As Exception
                    Finally
                        AcadReg.SetEnvA("adds_UseRibbon", "0")
                    End Try
                End If

            End If
        Catch ex As Exception
            adds.Message.ErrMessage(ex, "アドメニュー オプション")
        End Try
    End Sub

    ''' <summary>
    ''' Pair with RemoveTabDialog. Removal works with a new delegate because delegates to the same
    ''' shared method compare equal.
    ''' </summary>
    Public Shared Sub AddTabDialog()
        ' オプション ダイアログ表示イベントにハンドラを追加
        AddHandler Application.DisplayingOptionDialog, New TabbedDialogEventHandler(AddressOf TabHandler)
    End Sub

    Public Shared Sub RemoveTabDialog()
        ' オプション ダイアログ表示イベントからハンドラを削除
        RemoveHandler Application.DisplayingOptionDialog, New TabbedDialogEventHandler(AddressOf TabHandler)
    End Sub

    ''' <summary>
    ''' A new control per dialog display means Load reruns each time, and OnOk is bound to that same
    ''' instance.
    ''' </summary>
    Private Shared Sub TabHandler(ByVal sender As Object, ByVal e As TabbedDialogEventArgs)
        ' オプション ダイアログにタブを追加するハンドラ
        Dim oVbCtrl As New ControlOptions

        ' タブ追加イベントより引き渡された e に
        ' TabbedDialogExtension を作成し AddTab 呼び出しにより追加
        ' 第一引数: タブに表示するタイトル名
        ' 第二引数: 任意のユーザーコントロールを指定可能
        e.AddTab("アドメニュー", _
                      New TabbedDialogExtension(oVbCtrl, _
                              New TabbedDialogAction(AddressOf oVbCtrl.OnOk)))
    End Sub
    ''' <summary>
    ''' Fills the controls from stored values. For each checkbox, only the exact value "1" means
    ''' checked.
    ''' </summary>
    Private Sub ControlOptions_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Label1.Text = "現在のプロファイル " & adds.Tools.AcadActiveProfileName & " で"
        ' adds_UseAddmenu
        Dim configValue As String = AcadReg.GetEnvA("adds_UseAddmenu")
        If configValue = "1" Then
            CheckBoxUseAddmenu.Checked = True
        Else
            CheckBoxUseAddmenu.Checked = False
        End If

        ' adds_UseMenubar
        configValue = AcadReg.GetEnvA("adds_UseMenubar")
        If configValue = "1" Then
            CheckBoxMenubar.Checked = True
        Else
            CheckBoxMenubar.Checked = False
        End If
        ' adds_UseToolbar
        configValue = AcadReg.GetEnvA("adds_UseToolbar")
        If configValue = "1" Then
            CheckBoxToolbar.Checked = True
        Else
            CheckBoxToolbar.Checked = False
        End If

        ' adds_UseRibbon
        configValue = AcadReg.GetEnvA("adds_UseRibbon")
        If configValue = "1" Then
            CheckBoxRibbon.Checked = True
        Else
            CheckBoxRibbon.Checked = False
        End If

        ' Must come after the three checkboxes above, because setting them can fire their
        ' handlers, which turn CheckBoxDoit on.
        CheckBoxDoit.Checked = False

        ' adds_UseAnno
        configValue = AcadReg.GetEnvA("adds_UseAnno")

        ' Must precede the template checks. Changing CheckBoxAnno fires its handler, which
        ' switches Label2d and Label3d to the annotative or plain template names used below.
        If configValue = "1" Then
            CheckBoxAnno.Checked = True
        Else
            CheckBoxAnno.Checked = False
        End If

        ' 新しい図面テンプレート
        Dim strTemplateFile As String = adds.Tools.AcadQNewTemplateFile
        ' The preset radio is disabled when its template is missing from the template folder.
        ' Otherwise it is selected when the current template lies in that folder and its name
        ' matches the label.
        If Not System.IO.File.Exists(System.IO.Path.Combine(adds.Tools.AcadTemplateDwgPath, _
                                  Label2d.Text)) Then
            RadioButton1.Checked = False
            RadioButton1.Enabled = False
        ElseIf Len(strTemplateFile) > 0 _
                AndAlso (System.IO.Path.GetDirectoryName(strTemplateFile) = adds.Tools.AcadTemplateDwgPath _
                And System.IO.Path.GetFileName(strTemplateFile) Like Label2d.Text) Then
            RadioButton1.Checked = True
        End If
        If Not System.IO.File.Exists(System.IO.Path.Combine(adds.Tools.AcadTemplateDwgPath, _
                                  Label3d.Text)) Then
            RadioButton2.Checked = False
            RadioButton2.Enabled = False
        ElseIf Not adds.Tools.AcadQNewTemplateFile = "" _
                AndAlso (System.IO.Path.GetDirectoryName(strTemplateFile) = adds.Tools.AcadTemplateDwgPath _
                And System.IO.Path.GetFileName(strTemplateFile) Like Label3d.Text) Then
            RadioButton2.Checked = True
        End If

        ' The custom radio is chosen for an existing template whose name matches neither preset.
        If System.IO.File.Exists(strTemplateFile) And Not System.IO.Path.GetFileName(strTemplateFile) Like Label2d.Text And Not System.IO.Path.GetFileName(strTemplateFile) Like Label3d.Text Then
            RadioButton3.Checked = True
        End If
        ' Assigned after the radios because their handlers overwrite the box with the combined
        ' preset path. This restores the exact stored value.
        TextBoxTemplateFile.Text = strTemplateFile
        ' SAVEFIDELITY 0 selects the model option, and any other value selects layout.
        If adds.SysVar.SysVarInteger("SAVEFIDELITY") = 0 Then
            RadioButtonModel.Checked = True
        Else
            RadioButtonLayout.Checked = True
        End If


    End Sub

    ''' <summary>
    ''' Besides swapping template names, this enables the SAVEFIDELITY choice only for annotative
    ''' use. With annotative use and RadioButton1 selected, the box becomes the template folder
    ''' combined with "adds_A.dwt".
    ''' </summary>
    Private Sub CheckBoxAnno_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxAnno.CheckedChanged
        ' 注釈の異尺度対応機能を使う がチェックされたとき、最初に開くテンプレート図面の表示を変える
        If CheckBoxAnno.Checked Then
            Label3.Enabled = True
            RadioButtonLayout.Enabled = True
            RadioButtonModel.Enabled = True
            Label2d.Text = "adds_A.dwt"
            Label3d.Text = "adds3D_A.dwt"
        Else
            Label3.Enabled = False
            RadioButtonLayout.Enabled = False
            RadioButtonModel.Enabled = False
            Label2d.Text = "adds.dwt"
            Label3d.Text = "adds3D.dwt"
        End If
        If RadioButton1.Checked Then
            TextBoxTemplateFile.Text = System.IO.Path.Combine(adds.Tools.AcadTemplateDwgPath, _
                                  Label2d.Text)
        ElseIf RadioButton2.Checked Then
            TextBoxTemplateFile.Text = System.IO.Path.Combine(adds.Tools.AcadTemplateDwgPath, _
                                  Label3d.Text)
        End If
    End Sub

    ''' <summary>
    ''' The options inside Panel1 are editable only while the add menu is in use. Load's assignment
    ''' fires this too.
    ''' </summary>
    Private Sub CheckBoxUseAddmenu_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxUseAddmenu.CheckedChanged
        If CheckBoxUseAddmenu.Checked Then
            Panel1.Enabled = True
        Else
            Panel1.Enabled = False
        End If
    End Sub
    ''' <summary>
    ''' Shared by all three radios and fired both when one is unchecked and when one is checked.
    ''' Only the checked one acts: presets fill the box and lock it, and the custom choice unlocks
    ''' it without changing its text.
    ''' </summary>
    Private Sub RadioButton1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton1.CheckedChanged, RadioButton2.CheckedChanged, RadioButton3.CheckedChanged
        If RadioButton1.Checked Then
            TextBoxTemplateFile.Text = System.IO.Path.Combine(adds.Tools.AcadTemplateDwgPath, _
                                      Label2d.Text)
            TextBoxTemplateFile.ReadOnly = True
        End If
        If RadioButton2.Checked Then
            TextBoxTemplateFile.Text = System.IO.Path.Combine(adds.Tools.AcadTemplateDwgPath, _
                                      Label3d.Text)
            TextBoxTemplateFile.ReadOnly = True
        End If
        If RadioButton3.Checked Then
            TextBoxTemplateFile.ReadOnly = False
        End If
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' Cancelling the dialog leaves the box as it was.

        Dim FileOpenDialog As OpenFileDialog = Me.OpenFileDialog1
        FileOpenDialog.Filter = "図面テンプレート (*.dwt)|*.dwt"
        FileOpenDialog.Title = "テンプレートを選択"
        '存在するファイルのみを選択を許可する
        FileOpenDialog.CheckFileExists = True

        ' ShowDialog is called on the same dialog object configured above.
        If OpenFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then ' OKがクリック
            If Len(FileOpenDialog.FileName) = 0 Then
                adds.Message.CriticalMessage("テンプレートの選択に失敗しました")
                Exit Sub
            End If
            TextBoxTemplateFile.Text = FileOpenDialog.FileName
            ' Selecting the custom radio unlocks the box and leaves the chosen path in place,
            ' because that branch does not touch the text.
            RadioButton3.Checked = True
        End If

    End Sub
    ''' <summary>
    ''' Converts only after the user answers Yes. The prompt's wording assumes the drawing's current
    ''' state is the opposite of FlgAnno, as OnOk checked.
    ''' </summary>
    Private Sub SetDwgAnno(ByVal FlgAnno As Boolean)
        Dim strMsg As String = String.Empty
        Dim RetMsg As MsgBoxResult = MsgBoxResult.No
        If FlgAnno Then
            RetMsg = MsgBox("現在の図面は非異尺度対応です。" & vbCrLf _
                            & "現在のスタイル(文字・寸法・マルチ引出線)を異尺度対応に変更しますか？", _
                                MsgBoxStyle.YesNo Or MsgBoxStyle.Question, "アドメニュー21")
        Else
            RetMsg = MsgBox("現在の図面は異尺度対応です。" & vbCrLf _
                            & "現在のスタイル(文字・寸法・マルチ引出線)を非異尺度対応に変更しますか？", _
                                MsgBoxStyle.YesNo Or MsgBoxStyle.Question, "アドメニュー21")
        End If
        ' Only the current text, dimension and multileader styles are examined. Each is changed
        ' only when its annotative flag differs from FlgAnno, and other styles stay as they are.
        If RetMsg = MsgBoxResult.Yes Then
            '文字スタイル
            Dim styleName As String = adds.SysVar.SysVarString("TEXTSTYLE")
            If adds.Tools.getTextStyleAnno(styleName) <> FlgAnno Then
                adds.Tools.SetTextStyleAnno(styleName, FlgAnno)
            End If
            '寸法スタイル
            Dim dimStyleName As String = adds.SysVar.SysVarString("DIMSTYLE")
            If adds.Tools.getDimStyleAnno(dimStyleName) <> FlgAnno Then
                adds.Tools.SetDimStyleAnno(dimStyleName, FlgAnno)
            End If
            'マルチ引出線スタイル
            Dim mLeaderStyleName As String = adds.SysVar.SysVarString("CMLEADERSTYLE")
            If adds.Tools.getMLeaderStyleAnno(mLeaderStyleName) <> FlgAnno Then
                adds.Tools.SetMLeaderStyleAnno(mLeaderStyleName, FlgAnno)
            End If
        End If

    End Sub


    Private Sub CheckBoxMenubar_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxMenubar.CheckedChanged
        ' Shows the preview picture for the choice and marks interface settings to be applied by
        ' OnOk, as do the next two handlers.
        PictureBoxMenubar.Visible = CheckBoxMenubar.Checked
        CheckBoxDoit.Checked = True
    End Sub

    Private Sub CheckBoxRibbon_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxRibbon.CheckedChanged
        PictureBoxRibbon.Visible = CheckBoxRibbon.Checked
        CheckBoxDoit.Checked = True
    End Sub

    Private Sub CheckBoxToolbar_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxToolbar.CheckedChanged
        PictureBoxToolbar.Visible = CheckBoxToolbar.Checked
        CheckBoxDoit.Checked = True
    End Sub
End Class
