' Sets up an AutoCAD extension that, on load, adds an options dialog tab and then decides whether
' the "adds_UseAddmenu" environment setting means the add menu is used. When that setting is
' neither "1" nor "2", the user is asked through one or two task dialogs, and the answers are
' written back with AcadReg.SetEnvA. A later check of the same setting drives setup: "1" calls
' Module1.CheckAddMenu(True), refreshes the AppPane singleton and hooks DocumentActivated so the
' pane is refreshed on every document switch; "2" only calls Module1.CheckAddMenu(False). Option
' Compare Text makes the string comparisons here text-based rather than binary.
Option Compare Text

Imports Autodesk.AutoCAD.Runtime
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.Geometry

Namespace Adds2009
''' <summary>
''' AutoCAD calls Initialize when the assembly loads and Terminate when it shuts down; both fields
''' below are created with the instance, before Initialize runs.
''' </summary>
Public Class ExtensionApplication
    Implements Autodesk.AutoCAD.Runtime.IExtensionApplication

    ''' <summary>
    ''' レジストリアクセスクラス
    ''' </summary>
    ''' <remarks></remarks>
    Dim AcadReg As adds.AcadRegistry = adds.AcadRegistry.GetInstance()

    ''' <summary>
    ''' コマンドクラス
    ''' </summary>
    ''' <remarks></remarks>
    Dim CommandClass As New CommandClass

    ''' <summary>
    ''' Becomes True on every path except choosing the first radio button in the first dialog;
    ''' nothing in this class reads it.
    ''' </summary>
    Dim IsAddmenuUI As Boolean = False


    Public Sub Initialize() Implements Autodesk.AutoCAD.Runtime.IExtensionApplication.Initialize
        ' One Try covers the whole sequence, so a failure anywhere stops the remaining setup and
        ' is reported instead of escaping to AutoCAD.
        Try
            '最初にオプションダイアログボックスにアドメニュー用のタブを追加
            ControlOptions.AddTabDialog()

            'アドメニューを使う？（adds_UseAddmenu = "1"/未設定なら使わない = "0", 使わない場合 = "2"）
            Dim IniUseAddmenu As String = AcadReg.GetEnvA("adds_UseAddmenu")
            ' The profile name is used only in the first dialog's text.
            Dim CurrentProfile As String = adds.Tools.AcadActiveProfileName()
            ' "1" and "2" are stored decisions, so the dialogs are skipped; "0", an empty value or
            ' anything else falls to Case Else and asks the user.
            Select Case IniUseAddmenu
                Case "1"
                    adds.Message.AcadMessage("アドメニューを使います")
                    IsAddmenuUI = True
                Case "2"
                    adds.Message.AcadMessage("アドメニューを使いません")
                    IsAddmenuUI = True
                Case Else
#Region "タスクダイアログの設定"
                    '******************** タスクダイアログの設定:ここから ********************
                    Dim TDlg As New Autodesk.Windows.TaskDialog()
                    Dim tdb1 As Autodesk.Windows.TaskDialogButton
                    Dim tdb2 As Autodesk.Windows.TaskDialogButton
                    Dim tdbC00 As Autodesk.Windows.TaskDialogButton

                    ' ■ボタンダイアログボックスのタイトル
                    TDlg.WindowTitle = My.Settings.AppName

                    ' ■ボタンダイアログボックスのメインインストラクション
                    TDlg.MainInstruction = "アドメニューを使いますか？"

                    ' ■ボタンダイアログボックスのテキストコンテンツ
                    TDlg.ContentText = "　この AutoCAD (プロファイル名 " + CurrentProfile + " )でアドメニューを使うことができます。" & vbCrLf & _
                    "　この設定は後でも[オプション] ダイアログボックスの[アドメニュー]タブで変更できます。" & vbCrLf & vbCrLf & _
                    "　※　[キャンセル] で次回起動時もこのダイアログボックスを表示します。"

                    '1つ目のラジオボタン
                    tdb1 = New Autodesk.Windows.TaskDialogButton()
                    ' Radio button IDs are what Show returns in nIDRadio, so 101 and 102 must
                    ' match the Case values below.
                    tdb1.ButtonId = 101
                    tdb1.ButtonText = "アドメニューを使う" & vbCrLf & "　　（メニューバーやリボン、ツールバーについては次で設定します）"

                    '2つ目のラジオボタン
                    tdb2 = New Autodesk.Windows.TaskDialogButton()
                    tdb2.ButtonId = 102
                    tdb2.ButtonText = "アドメニューを使わない"

                    '「次へ」ボタン
                    tdbC00 = New Autodesk.Windows.TaskDialogButton()
                    ' ID 200 is the value tested after Show to recognise that 次へ, not Cancel,
                    ' closed the dialog.
                    tdbC00.ButtonId = 200
                    tdbC00.ButtonText = "次 へ"

                    'ラジオボタンをタスクダイアログに追加
                    TDlg.RadioButtons.Add(tdb1)
                    TDlg.RadioButtons.Add(tdb2)
                    TDlg.Buttons.Add(tdbC00)

                    ' ■ボタンダイアログの共通ボタン指定
                    TDlg.CommonButtons = Autodesk.Windows.TaskDialogCommonButtons.Cancel

                    '初期表示で選択されているボタン(ButtonId)指定
                    TDlg.DefaultRadioButton = 101

                    ' ■ボタンダイアログで使用するアイコンをコンテンツ左上に指定
                    TDlg.MainIcon = Autodesk.Windows.TaskDialogIcon.None

                    '幅の指定
                    TDlg.Width = 320
                    '******************** タスクダイアログの設定:ここまで ********************
#End Region

                    Dim nIDButton As Integer
                    ' ■ボタンダイアログボックスにて押下されたボタンの内部IDを取得する
                    Dim Verify As Boolean
                    Dim nIDRadio As Integer
                    ' Show returns the ID of the button that closed the dialog and fills nIDRadio
                    ' with the selected radio ID; for example, leaving the default and clicking 次へ
                    ' gives nIDButton = 200 and nIDRadio = 101.
                    nIDButton = TDlg.Show( _
                                           adds.Tools.AcadMainHWND(), _
                                           Verify, _
                                           nIDRadio)

                    ' Cancel or closing the window returns an ID other than 200, so the Else
                    ' branch stores "0" and the dialog appears again at the next start.
                    If nIDButton = 200 Then ' [次へ] が押された場合の処理
                        Select Case nIDRadio
                            Case 101 'アドメニューを使う場合
                                AcadReg.SetEnvA("adds_UseAddmenu", "1")
                                ' Both values are written before the second dialog, so the later
                                ' GetEnvA check sees "1" even if the second dialog is cancelled.
                                AcadReg.SetEnvA("adds_Newuser", "1")

#Region "タスクダイアログの設定"
                                '******************** タスクダイアログの設定:ここから ********************
                                Dim TDlg2 As New Autodesk.Windows.TaskDialog()
                                Dim tdbR1 As Autodesk.Windows.TaskDialogButton
                                Dim tdbR2 As Autodesk.Windows.TaskDialogButton

                                ' ■ボタンダイアログボックスのタイトル
                                TDlg2.WindowTitle = My.Settings.AppName

                                ' ■ボタンダイアログボックスのメインインストラクション
                                TDlg2.MainInstruction = "ユーザ インタフェースを選んでください"

                                ' ■ボタンダイアログボックスのテキストコンテンツ
                                TDlg2.ContentText = _
                                "　アドメニューを表示する方法を選びます" & vbCrLf & _
                                "　後でオプション（OPTIONS）コマンドで変更できます"

                                '1つ目のラジオボタン
                                tdbR1 = New Autodesk.Windows.TaskDialogButton()
                                tdbR1.ButtonId = 201
                                tdbR1.ButtonText = "新しい「リボン」を使ったインタフェースを使う"

                                '2つ目のラジオボタン
                                tdbR2 = New Autodesk.Windows.TaskDialogButton()
                                tdbR2.ButtonId = 203
                                tdbR2.ButtonText = "とりあえずメニューバー、ツールバーとリボンの両方を使ってみる"

                                'ラジオボタンをタスクダイアログに追加
                                TDlg2.RadioButtons.Add(tdbR1)
                                TDlg2.RadioButtons.Add(tdbR2)
                                ' The same 次へ button object from the first dialog is reused, so
                                ' its ID stays 200.
                                TDlg2.Buttons.Add(tdbC00)

                                TDlg2.DefaultRadioButton = 201

                                ' ■ボタンダイアログで使用するアイコンをコンテンツ左上に指定
                                TDlg2.MainIcon = Autodesk.Windows.TaskDialogIcon.None

                                'フッターテキスト設定
                                TDlg2.FooterText = "[次へ]をクリックした後の処理に数分間かかることがあります、しばらくお待ちください"
                                '******************** タスクダイアログの設定:ここまで ********************
#End Region

                                ' ■ボタンダイアログボックスにて押下されたボタンの内部IDを取得する
                                Dim nIDRadio2 As Integer
                                ' Only the selected radio ID from this dialog decides the settings
                                ' below; the returned button ID is stored but not tested.
                                nIDButton = TDlg2.Show( _
                                                       adds.Tools.AcadMainHWND(), _
                                                       Verify, _
                                                       nIDRadio2)
                                ' Choosing 201 turns on the ribbon only; choosing 203 reaches Case
                                ' Else and turns on the ribbon, toolbar and menu bar together.
                                Select Case nIDRadio2
                                    Case 201 'リボンのみ
                                        AcadReg.SetEnvA("adds_UseRibbon", "1")
                                        AcadReg.SetEnvA("adds_UseToolbar", "0")
                                        AcadReg.SetEnvA("adds_UseMenubar", "0")
                                    Case 202 '昔ながらの
                                        AcadReg.SetEnvA("adds_UseRibbon", "0")
                                        AcadReg.SetEnvA("adds_UseToolbar", "1")
                                        AcadReg.SetEnvA("adds_UseMenubar", "1")
                                    Case Else
                                        AcadReg.SetEnvA("adds_UseRibbon", "1")
                                        AcadReg.SetEnvA("adds_UseToolbar", "1")
                                        AcadReg.SetEnvA("adds_UseMenubar", "1")
                                End Select

                            ' Radio 102, or any other radio ID, records "2" so that later starts
                            ' skip the dialog and take the CheckAddMenu(False) path.
                            Case Else
                                'その他
                                AcadReg.SetEnvA("adds_UseAddmenu", "2")
                                IsAddmenuUI = True
                        End Select
                    Else
                        AcadReg.SetEnvA("adds_UseAddmenu", "0")
                        IsAddmenuUI = True
                    End If

            End Select

            'アドメニューを使う場合の処理
            If AcadReg.GetEnvA("adds_UseAddmenu") = "1" Then
                'adds_Newuser = "1" の場合(新規ユーザー扱い)のみ有効
                If Module1.CheckAddMenu(True) Then
                    adds.Message.AcadMessage("アドメニューを設定しました")
                End If


                '「documentActivated」イベントリアクター登録
                AddHandler Autodesk.AutoCAD.ApplicationServices.Application.DocumentManager.DocumentActivated, AddressOf callback_DocumentActivated
                ' The handler fires only on later activations, so the pane is refreshed once here
                ' for the document that is already open.
                AppPane.GetInstance().Refresh()

                ' Reached only when the add menu is in use; the "2" path sets no handler and
                ' prints no message.
                adds.Message.AcadMessage("初期化しました")

            ElseIf AcadReg.GetEnvA("adds_UseAddmenu") = "2" Then
                ' The result of CheckAddMenu(False) is ignored, and no DocumentActivated handler
                ' is registered on this path.
                Module1.CheckAddMenu(False)
            End If

        Catch exp As Autodesk.AutoCAD.Runtime.Exception
            ' AutoCAD runtime exceptions are reported together with the exception object, while
            ' other exceptions are reported with the message alone; neither is rethrown.
            adds.Message.ErrMessage(exp, "初期化できません")
            Exit Sub
        Catch exp As System.Exception
            adds.Message.ErrMessage("初期化できません")
            Exit Sub
        End Try

    End Sub

    ''' <summary>
    ''' The DocumentActivated handler added in Initialize is not removed here.
    ''' </summary>
    Public Sub Terminate() Implements Autodesk.AutoCAD.Runtime.IExtensionApplication.Terminate
        '何もしない
    End Sub

    ''' <summary>
    ''' 図面がアクティブになったときにアドメニューパネルを更新する
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub callback_DocumentActivated(ByVal sender As Object, _
                                           ByVal e As Autodesk.AutoCAD.ApplicationServices.DocumentCollectionEventArgs)
        Try
            ' Runs on every document activation, so each drawing switch reloads the pane through
            ' the same singleton used in Initialize.
            AppPane.GetInstance().Refresh()
        Catch exp As System.Exception
            ' Errors are reported and swallowed, so a failed refresh does not propagate out of the
            ' AutoCAD event.
            adds.Message.ErrMessage(exp, "DocumentActivated リアクターを設定できません")
            Exit Sub
        End Try
    End Sub
End Class
End Namespace
