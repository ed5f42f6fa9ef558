' Keeps one shared status-bar pane that shows whether objects are isolated and toggles isolation
' when clicked. Construction adds the pane to the AutoCAD status bar and hooks its mouse-down
' handler. Refresh reads adds.Tools.IsNotIsolated to set the pane's text, style and _pushed. A
' click uses _pushed to isolate or un-isolate, then refreshes.
Option Compare Text

Imports acadwin = Autodesk.AutoCAD.Windows

Public Class AppPane

    ''' <summary>
    ''' The instance is built eagerly, so the pane joins the status bar as soon as the class is
    ''' first touched.
    ''' </summary>
    Private Shared _AppPane As New AppPane
    Private _pane As acadwin.Pane
    ''' <summary>
    ''' Starts True, so a click before any Refresh calls un-isolate.
    ''' </summary>
    Private _pushed As Boolean = True

    Public Shared Function GetInstance() As AppPane
        Return _AppPane

    End Function


#Region "new"

    Private Sub New()

        _pane = New acadwin.Pane()
        AddHandler _pane.MouseDown, AddressOf callback_MouseDown ' クリック時の処理
        Autodesk.AutoCAD.ApplicationServices.Application.StatusBar.Panes.Add(_pane)

    End Sub

#End Region


#Region "Refresh"

    Public Sub Refresh()

        Try

            With _pane

                .Enabled = True
                .Visible = True
                .MinimumWidth = 10 '10pixel

                ' _pushed is set here and nowhere else, so a click follows the last Refresh.
                If adds.Tools.IsNotIsolated Then

                    .Text = " 全表示中 "
                    .ToolTipText = "図形は隔離（表示）されていません"
                    .Style = acadwin.PaneStyles.NoBorders
                    _pushed = False

                Else

                    .Text = "隔離表示中"
                    .ToolTipText = "図形が隔離（表示）されています"
                    .Style = acadwin.PaneStyles.Command
                    _pushed = True

                End If

                Autodesk.AutoCAD.ApplicationServices.Application.StatusBar.Update()

            End With

        Catch ex As Exception
            adds.Message.ErrMessage(ex, "AppPane.Refresh でエラー")

        End Try

    End Sub

#End Region


#Region "Remove"

    Public Sub Remove()

        Try

            ' Only the click handler is detached; the pane stays in the status bar's Panes
            ' collection.
            RemoveHandler _pane.MouseDown, AddressOf callback_MouseDown

        Catch ex As Exception
            adds.Message.ErrMessage(ex, "AppPane.Remove でエラー")

        End Try

    End Sub

#End Region


#Region "callback"

    Private Sub callback_MouseDown(ByVal sender As Object, _
                                   ByVal e As acadwin.StatusBarMouseDownEventArgs)

        Try

            If _pushed Then

                '隔離解除
                IsolateView.AddsUnIsolateObjects()

            Else

                '隔離する前処理
                IsolateView.AddsIsolateObjects()

            End If

            ' Refresh re-reads the isolation state, so the button shows the actual outcome
            ' whatever the call returned.
            Refresh()

            'コマンド入力欄にメッセージだす
            adds.Tools.UpdateCommandPrompt()

        Catch ex As Exception
            adds.Message.ErrMessage(ex, "AppPane.callback_MouseDown でエラー")

        End Try

    End Sub

#End Region


End Class
