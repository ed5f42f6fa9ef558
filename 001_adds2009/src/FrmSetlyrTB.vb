Option Compare Text
Imports adds

''' <summary>
''' レイヤー設定ツールバー。メニュー グループ ADDLAYERS のツールバーの表示・非表示
''' </summary>
Public Class FrmSetlyrTB

    ''' <summary>
    ''' Toolbars of the menu group, set in Load and used again by ButtonOK_Click.
    ''' </summary>
    Private _toolbars As Autodesk.AutoCAD.Interop.AcadToolbars

    Private Sub FrmSetlyrTB_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            Dim acadApp As Autodesk.AutoCAD.Interop.AcadApplication = Autodesk.AutoCAD.ApplicationServices.Application.AcadApplication
            ' Item throws when the group is not loaded; the catch shows the message and closes
            ' before any toolbar is listed.
            _toolbars = acadApp.MenuGroups.Item(Module1.strMenuGroupName2).Toolbars
        Catch ex As System.Exception
            Message.CriticalMessage("メニュー グループ " & Module1.strMenuGroupName2 & " が読み込まれていません")
            Me.Close()
            Exit Sub
        End Try
        For Each toolbar As Autodesk.AutoCAD.Interop.AcadToolbar In _toolbars
            ' Each toolbar starts checked when it is currently visible.
            CheckedListBoxToolbars.Items.Add(toolbar.Name, toolbar.Visible)
        Next
    End Sub

    Private Sub ButtonOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonOK.Click
        For i As Integer = 0 To CheckedListBoxToolbars.Items.Count - 1
            ' Every listed toolbar is set, looked up by its name, so unchecked ones are hidden and
            ' checked ones shown.
            _toolbars.Item(CheckedListBoxToolbars.Items(i)).Visible = CheckedListBoxToolbars.GetItemChecked(i)
        Next
        Me.Close()
    End Sub

End Class
