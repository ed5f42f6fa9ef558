' Registers the add-in's AutoCAD commands in one class, each a short entry point wrapped in Try,
' and all but ADDS_test first pass through ProtectCheck and stop at once when it returns False.
' Past that gate, a command takes one of a few routes: it shows a WinForms dialog modally and
' disposes it afterwards; it hands a string to Tools.SendCommand, either a bare ADD_ command name
' or an AutoLISP vl-vbarun call that runs a VBA macro; it calls a helper in-process; or, for
' ADDS_OBJVIEW, it builds and reuses a docked palette kept in the PltSet and VboForm fields. Two
' commands read the TILEMODE system variable to choose between Model-tab and layout behaviour, and
' ADDS_OPTIONS picks its argument from the application caption. In most commands, AutoCAD runtime
' exceptions go to Message.ErrMessage together with the exception, and anything else goes there
' with only a text. Option Compare Text makes this file's string comparisons ignore letter case,
' including the InStr in ADDS_OPTIONS.
Option Compare Text
Option Explicit On

Imports adds
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.Runtime
Imports System.IO
Imports Microsoft
Imports System.Resources
Imports Autodesk.AutoCAD.Interop
Imports System.Runtime.InteropServices

Namespace Adds2009

    ''' <summary>
    ''' コマンドクラス
    ''' </summary>
    ''' <remarks></remarks>
    Public Class CommandClass

        ''' <summary>
        ''' Registry helper taken from AcadRegistry.GetInstance when this instance is constructed.
        ''' Only ADDS_Help reads it, for AddsLocation, the folder that the help PDF path is built
        ''' from.
        ''' </summary>
        Private AcadReg As AcadRegistry = AcadRegistry.GetInstance
        Private AddsSysVar As New SysVar
        Private AddsTools As New Tools

        ''' <summary>
        ''' [ADDS]-[後続作業]-[図形の種類ごとに表示]
        ''' </summary>
        ''' <remarks></remarks>
        <Autodesk.AutoCAD.Runtime.CommandMethod("ADDS", "ADDS_OBJVIEW", CommandFlags.Modal)> _
        Public Sub ADDS_OBJVIEW()
            ' These command methods are instance methods, so AutoCAD keeps one CommandClass object
            ' per document. The palette fields used below therefore belong to the instance in
            ' which this command runs.
            Try
                ' Gate shared by nearly every command. ProtectCheck builds an AddsCheck, asks it,
                ' and disposes it. False ends the command here, and this class shows no message on
                ' that path.
                If ProtectCheck() = False Then Exit Sub
                ' PltSet stays Nothing until this branch assigns it, and nothing in this class
                ' sets it back. Later runs in the same instance therefore take the Else branch and
                ' reuse the same palette and control.
                If PltSet Is Nothing Then
                    PltSet = New Autodesk.AutoCAD.Windows.PaletteSet("図形の種類ごとに表示")
                    ' The style flags are ORed into one PaletteSetStyles value: a properties menu,
                    ' an auto-hide button, a close button, and a tab that shows even when the set
                    ' holds a single palette. The last flag keeps the 種類ごとに表示 tab label visible.
                    PltSet.Style = Autodesk.AutoCAD.Windows.PaletteSetStyles.ShowPropertiesMenu _
                                    Or Autodesk.AutoCAD.Windows.PaletteSetStyles.ShowAutoHideButton _
                                    Or Autodesk.AutoCAD.Windows.PaletteSetStyles.ShowCloseButton _
                                    Or Autodesk.AutoCAD.Windows.PaletteSetStyles.ShowTabForSingle
                    ' The palette starts at 240 by 495 pixels. The minimum on the next line keeps
                    ' the same width of 240 but lets the height shrink by 25, to 470.
                    PltSet.Size = New System.Drawing.Size(240, 495)
                    PltSet.MinimumSize = New System.Drawing.Size(240, 470)
                    ' The control is created once, along with the palette, and kept in VboForm so
                    ' that the Else branch can call ReadDwg on this same instance.
                    VboForm = New ControlViewByObj
                    PltSet.Add("種類ごとに表示", VboForm)
                    ' Visible is set before Dock and before ReadDwg. The palette is therefore
                    ' shown first, then docked to the left edge, and ReadDwg runs on a control
                    ' that is already on screen.
                    PltSet.Visible = True
                    PltSet.Dock = Autodesk.AutoCAD.Windows.DockSides.Left

                    ' ReadDwg is called on both paths, on creation and on re-showing. Whatever it
                    ' loads is therefore reloaded each time the command is issued, not only when
                    ' the palette is first built.
                    VboForm.ReadDwg()

                Else
                    ' A palette set hidden with its close button is made visible again here, so no
                    ' second palette set is ever built for this instance.
                    PltSet.Visible = True
                    VboForm.ReadDwg()

                End If

            Catch ex As Autodesk.AutoCAD.Runtime.Exception
                ' Autodesk.AutoCAD.Runtime.Exception derives from System.Exception, and VB takes
                ' the first Catch that matches. This narrower Catch must therefore stay above the
                ' general one; swapping them would send AutoCAD errors to the text-only overload
                ' without the exception object.
                Message.ErrMessage(ex, "ADDS_OBJVIEW コマンドでエラー")
            Catch ex As System.Exception
                ' Everything that is not an AutoCAD runtime exception lands here. Only the command
                ' text is passed to ErrMessage, not the exception itself.
                Message.ErrMessage("ADDS_OBJVIEW コマンドでエラー")
            End Try
        End Sub
        ''' <summary>
        ''' Palette set for ADDS_OBJVIEW, created on the first run and reused afterwards. Because it
        ''' is a per-instance field, a different CommandClass instance starts with Nothing and
        ''' builds its own palette.
        ''' </summary>
        Private PltSet As Autodesk.AutoCAD.Windows.PaletteSet
        ''' <summary>
        ''' Control hosted in PltSet. It is assigned in the same branch as PltSet, and ADDS_OBJVIEW
        ''' calls ReadDwg on it every time the command runs.
        ''' </summary>
        Private VboForm As ControlViewByObj

        ''' <summary>
        ''' [ADDS]-[後続作業]-[標準設定]
        ''' </summary>
        ''' <remarks></remarks>
        <Autodesk.AutoCAD.Runtime.CommandMethod("ADDS", "ADDS_OPTIONS", CommandFlags.Modal)> _
        Public Sub ADDS_OPTIONS()
            Try
                If ProtectCheck() = False Then Exit Sub
                Dim s As String
                ' Tools.AcadCaption supplies the main-window caption, and InStr returns its
                ' 1-based match position, or 0 if there is no match. Under Option Compare Text the
                ' match ignores case, so a caption containing "autocad architecture" in any letter
                ' case gives a value above 0 and selects the first string.
                If InStr(Tools.AcadCaption, "AutoCAD Architecture") > 0 Then
                    ' The 16 variant is chosen only when the caption contains the product phrase.
                    ' Any other caption, including an empty one, for which InStr gives 0, falls
                    ' through to the 10 variant.
                    s = "+OPTIONS 16"
                Else
                    s = "+OPTIONS 10"
                End If
                ' The chosen string is the only argument to Tools.SendCommand, and nothing after
                ' this call uses its outcome.
                Tools.SendCommand(s)

            Catch ex As Autodesk.AutoCAD.Runtime.Exception
                Message.ErrMessage(ex, "ADDS_OPTIONS でエラー")
            Catch ex As System.Exception
                Message.ErrMessage("ADDS_OPTIONS でエラー")
            End Try
        End Sub

        ''' <summary>
        ''' [ADDS]-[後続作業]-[図面内を条件で変更]
        ''' </summary>
        ''' <remarks></remarks>
        <Autodesk.AutoCAD.Runtime.CommandMethod("ADDS", "ADDS_SetDwg", CommandFlags.Modal)> _
        Public Sub ADDS_SetDwg()
            Try
                If ProtectCheck() = False Then Exit Sub
                ' TILEMODE is 1 while the Model tab is current and 0 on a layout. The value is
                ' read once, so switching tabs while a dialog is open does not change which form
                ' was chosen.
                Dim tilemode As Integer = SysVar.SysVarInteger("TILEMODE")
                ' Any nonzero TILEMODE counts as the Model tab: 1 opens FrmSetDwg_Model, while 0
                ' falls through to FrmSetDwg_Layout.
                If tilemode <> 0 Then
                    ' ShowModalDialog shows the form modally over the AutoCAD window and returns
                    ' when it closes. Using then disposes the form; without it, the form's window
                    ' resources would stay alive until garbage collection.
                    Using Fm As New FrmSetDwg_Model
                        Autodesk.AutoCAD.ApplicationServices.Application.ShowModalDialog(Fm)
                    End Using
                Else
                    ' Layout path, taken only when TILEMODE is 0. It uses the same
                    ' show-then-dispose pattern as the model branch.
                    Using Fm As New FrmSetDwg_Layout
                        Autodesk.AutoCAD.ApplicationServices.Application.ShowModalDialog(Fm)
                    End Using
                End If

            Catch ex As Autodesk.AutoCAD.Runtime.Exception
                Message.ErrMessage(ex, "ADDS_SETDWG コマンドでエラー")
            Catch ex As System.Exception
                Message.ErrMessage("ADDS_SETDWG コマンドでエラー")
            End Try
        End Sub

        ''' <summary>
        ''' [ADDS]-[後続作業]-[レイヤー設定ツールバー]
        ''' </summary>
        ''' <remarks></remarks>
        <Autodesk.AutoCAD.Runtime.CommandMethod("Adds", "ADDS_SETTOOLBARS", CommandFlags.Modal)> _
        Public Sub ADDS_SETTOOLBARS()
            Try
                If ProtectCheck() = False Then Exit Sub
                ' Modal dialog pattern used by many commands here: create the form, show it with
                ' Application.ShowModalDialog so the command waits until it is closed, and let End
                ' Using dispose it. Nothing is read back from the form afterwards.
                Using Fm As New FrmSetlyrTB
                    Autodesk.AutoCAD.ApplicationServices.Application.ShowModalDialog(Fm)
                End Using

            Catch ex As Autodesk.AutoCAD.Runtime.Exception
                Message.ErrMessage(ex, "ADDS_SETTOOLBARS コマンドでエラー")
            Catch ex As System.Exception
                Message.ErrMessage("ADDS_SETTOOLBARS コマンドでエラー")
            End Try
        End Sub

        ''' <summary>
        ''' [ADDS]-[後続作業]-[ビュー状態設定]
        ''' </summary>
        ''' <remarks></remarks>
        <Autodesk.AutoCAD.Runtime.CommandMethod("Adds", "ADDS_SetView", CommandFlags.Modal)> _
        Public Sub ADDS_SetView()
            Try
                If ProtectCheck() = False Then Exit Sub
                ' FrmSetView opens with no properties preset from here, so its starting state
                ' comes entirely from the form's own code.
                Using Fm As New FrmSetView
                    Autodesk.AutoCAD.ApplicationServices.Application.ShowModalDialog(Fm)
                End Using

            Catch ex As Autodesk.AutoCAD.Runtime.Exception
                Message.ErrMessage(ex, "ADDS_SetView コマンドでエラー")
            Catch ex As System.Exception
                Message.ErrMessage("ADDS_SetView コマンドでエラー")
            End Try
        End Sub

        ''' <summary>
        ''' [ADDS]-[後続作業]-[ビューポート設定]
        ''' </summary>
        ''' <remarks></remarks>
        <Autodesk.AutoCAD.Runtime.CommandMethod("Adds", "ADDS_SETVIEWPORTS", CommandFlags.Modal)> _
        Public Sub ADDS_SETVIEWPORTS()
            Try
                If ProtectCheck() = False Then Exit Sub

                ' Read just before the branch, with the same meaning as in ADDS_SetDwg: 1 for the
                ' Model tab and 0 for a layout.
                Dim tilemode As Integer = SysVar.SysVarInteger("TILEMODE")
                ' Viewport settings need a layout. Any nonzero TILEMODE therefore stops with a
                ' critical message and no dialog, and the method reaches End Try normally, without
                ' an exception.
                If tilemode <> 0 Then
                    Message.CriticalMessage("｢ビューポート設定｣はモデルタブでは使えません")
                Else
                    ' FrmSet_ViewPorts is opened only while TILEMODE is 0, that is, only while a
                    ' layout is current.
                    Using Fm As New FrmSet_ViewPorts
                        Autodesk.AutoCAD.ApplicationServices.Application.ShowModalDialog(Fm)
                    End Using
                End If

            Catch ex As Autodesk.AutoCAD.Runtime.Exception
                Message.ErrMessage(ex, "ADDS_SETVIEWPORTS コマンドでエラー")
            Catch ex As System.Exception
                Message.ErrMessage("ADDS_SETVIEWPORTS コマンドでエラー")
            End Try
        End Sub


        '**************************************************
        ' ここから｢ブロック｣リボンメニュー内のコマンド
        '**************************************************

        ''' <summary>
        ''' [ADDS]-[ブロック]-[ブロック数集計]
        ''' </summary>
        ''' <remarks></remarks>
        <Autodesk.AutoCAD.Runtime.CommandMethod("Adds", "ADDS_BLKCOUNT", CommandFlags.Modal)> _
        Public Sub ADDS_BLKCOUNT()
            Try
                If ProtectCheck() = False Then Exit Sub
                ' Runs the count in-process through DbCount.AddsDbcount instead of sending a
                ' command string, so any exception thrown inside AddsDbcount propagates directly
                ' into the Catch blocks below.
                Call DbCount.AddsDbcount()

            Catch ex As Autodesk.AutoCAD.Runtime.Exception
                Message.ErrMessage(ex, "ADDS_BLKCOUNT コマンドでエラー")
            Catch ex As System.Exception
                Message.ErrMessage("ADDS_BLKCOUNT コマンドでエラー")
            End Try
        End Sub

        ''' <summary>
        ''' [ADDS]-[ブロック]-[インサート数集計]
        ''' </summary>
        ''' <remarks></remarks>
        <Autodesk.AutoCAD.Runtime.CommandMethod("Adds", "ADDS_INUMBER", CommandFlags.Modal)> _
        Public Sub ADDS_INUMBER()
            Try
                If ProtectCheck() = False Then Exit Sub
                ' In-process call, as in ADDS_BLKCOUNT. The Call keyword is optional in VB and
                ' does not change what happens.
                Call INumber.AddsINumber()

            Catch ex As Autodesk.AutoCAD.Runtime.Exception
                Message.ErrMessage(ex, "ADDS_INUMBER コマンドでエラー")
            Catch ex As System.Exception
                Message.ErrMessage("ADDS_INUMBER コマンドでエラー")
            End Try
        End Sub

        ''' <summary>
        ''' [ADDS]-[ブロック]-[部材パージ]
        ''' </summary>
        ''' <remarks></remarks>
        <Autodesk.AutoCAD.Runtime.CommandMethod("Adds", "ADDS_PURGEA", CommandFlags.Modal)> _
        Public Sub ADDS_PURGEA()
            Try
                If ProtectCheck() = False Then Exit Sub
                ' FrmPurgeA opens with nothing preset and nothing read back afterwards, so any
                ' purge it performs happens inside the dialog before End Using disposes it.
                Using Fm As New FrmPurgeA
                    Autodesk.AutoCAD.ApplicationServices.Application.ShowModalDialog(Fm)
                End Using

            Catch ex As Autodesk.AutoCAD.Runtime.Exception
                Message.ErrMessage(ex, "ADDS_PURGEA コマンドでエラー")
            Catch ex As System.Exception
                Message.ErrMessage("ADDS_PURGEA コマンドでエラー")
            End Try
        End Sub

        '**************************************************
        ' ここから｢作図｣リボンメニュー内のコマンド
        '**************************************************

        ''' <summary>
        ''' [ADDS]-[作図]-[面積三角]
        ''' </summary>
        ''' <remarks></remarks>
        <Autodesk.AutoCAD.Runtime.CommandMethod("Adds", "ADDS_AREATRI", CommandFlags.Modal)> _
        Public Sub ADDS_AreaTri()
            Try
                If ProtectCheck() = False Then Exit Sub
                ' FrmAreaTri is shown modally and disposed on close. No result is read from it
                ' after ShowModalDialog returns.
                Using Fm As New FrmAreaTri
                    Autodesk.AutoCAD.ApplicationServices.Application.ShowModalDialog(Fm)
                End Using

            Catch ex As Autodesk.AutoCAD.Runtime.Exception
                Message.ErrMessage(ex, "ADDS_AREATRI コマンドでエラー")
            Catch ex As System.Exception
                Message.ErrMessage("ADDS_AREATRI コマンドでエラー")
            End Try

        End Sub

        ''' <summary>
        ''' [ADDS]-[作図]-[円弧長さ分割]
        ''' </summary>
        ''' <remarks></remarks>
        <Autodesk.AutoCAD.Runtime.CommandMethod("Adds", "ADDS_ARRAYARC", CommandFlags.Modal)> _
        Public Sub ADDS_ARRAYARC()
            Try
                If ProtectCheck() = False Then Exit Sub
                ' VB doubles a quote inside a literal, so the text handed over is (vl-vbarun
                ' "ADD_ENED.dvb!MdlARYArc.ADD_ARRAYArc"). vl-vbarun runs the macro named after the
                ' exclamation mark, here module MdlARYArc and procedure ADD_ARRAYArc, from the VBA
                ' project file ADD_ENED.dvb. Renaming the module or procedure inside that project
                ' means changing this string to match.
                Tools.SendCommand("(vl-vbarun ""ADD_ENED.dvb!MdlARYArc.ADD_ARRAYArc"")")

            Catch ex As Autodesk.AutoCAD.Runtime.Exception
                Message.ErrMessage(ex, "ADDS_ARRAYARC コマンドでエラー")
            Catch ex As System.Exception
                Message.ErrMessage("ADDS_ARRAYARC コマンドでエラー")
            End Try
        End Sub

        ''' <summary>
        ''' [ADDS]-[作図]-[エッヂ分割]-[エッヂ分割]
        ''' </summary>
        ''' <remarks></remarks>
        <Autodesk.AutoCAD.Runtime.CommandMethod("Adds", "ADDS_ARRAYEDG", CommandFlags.Modal)> _
        Public Sub ADDS_ARRAYEDG()
            Try
                If ProtectCheck() = False Then Exit Sub
                ' Same project, ADD_ENED.dvb, as ADDS_ARRAYARC, but with module MdlARYEdg and
                ' macro ADD_ARRAYEdg. Between these VBA-backed commands, usually only the part
                ' after the exclamation mark changes.
                Tools.SendCommand("(vl-vbarun ""ADD_ENED.dvb!MdlARYEdg.ADD_ARRAYEdg"")")

            Catch ex As Autodesk.AutoCAD.Runtime.Exception
                Message.ErrMessage(ex, "ADDS_ARRAYEDG コマンドでエラー")
            Catch ex As System.Exception
                Message.ErrMessage("ADDS_ARRAYEDG コマンドでエラー")
            End Try
        End Sub

        ''' <summary>
        ''' [ADDS]-[作図]-[部品符号]
        ''' </summary>
        ''' <remarks></remarks>
        <Autodesk.AutoCAD.Runtime.CommandMethod("Adds", "ADDS_BALOON", CommandFlags.Modal)> _
        Public Sub ADDS_BALOON()
            Try
                If ProtectCheck() = False Then Exit Sub
                ' Macro path: project ADD_DRAW.dvb, module MdlFKigo, procedure ADD_BALOON.
                ' ADDS_DKIGO uses the same project with module MdlDKigo.
                Tools.SendCommand("(vl-vbarun ""ADD_DRAW.dvb!MdlFKigo.ADD_BALOON"")")

            Catch ex As Autodesk.AutoCAD.Runtime.Exception
                Message.ErrMessage(ex, "ADDS_BALOON コマンドでエラー")
            Catch ex As System.Exception
                Message.ErrMessage("ADDS_BALOON コマンドでエラー")
            End Try
        End Sub

        ''' <summary>
        ''' [ADDS]-[作図]-[寸法スタイル]
        ''' </summary>
        ''' <remarks></remarks>
        <Autodesk.AutoCAD.Runtime.CommandMethod("Adds", "ADDS_CHGDIM", CommandFlags.Modal)> _
        Public Sub ADDS_CHGDIM()
            Try
                If ProtectCheck() = False Then Exit Sub
                ' Project ADD_CHGDIM.dvb, Module1, procedure ADD_CHGDIM. No other command in this
                ' class uses that project file.
                Tools.SendCommand("(vl-vbarun ""ADD_CHGDIM.dvb!Module1.ADD_CHGDIM"")")

            Catch ex As Autodesk.AutoCAD.Runtime.Exception
                Message.ErrMessage(ex, "ADDS_CHGDIM コマンドでエラー")
            Catch ex As System.Exception
                Message.ErrMessage("ADDS_CHGDIM コマンドでエラー")
            End Try
        End Sub

        ''' <summary>
        ''' [ADDS]-[作図]-[寸法出力]
        ''' </summary>
        ''' <remarks></remarks>
        <Autodesk.AutoCAD.Runtime.CommandMethod("Adds", "ADDS_CPYDV", CommandFlags.Modal)> _
        Public Sub ADDS_CPYDV()
            Try
                If ProtectCheck() = False Then Exit Sub
                ' ADD_ENED.dvb again, this time with module MdlCpyDv and procedure ADD_CpyDv.
                Tools.SendCommand("(vl-vbarun ""ADD_ENED.dvb!MdlCpyDv.ADD_CpyDv"")")

            Catch ex As Autodesk.AutoCAD.Runtime.Exception
                Message.ErrMessage(ex, "ADDS_CPYDV コマンドでエラー")
            Catch ex As System.Exception
                Message.ErrMessage("ADDS_CPYDV コマンドでエラー")
            End Try
        End Sub

        ''' <summary>
        ''' [ADDS]-[作図]-[ビュー作成]
        ''' </summary>
        ''' <remarks></remarks>
        <Autodesk.AutoCAD.Runtime.CommandMethod("Adds", "ADDS_CreateView", CommandFlags.Modal)> _
        Public Sub ADDS_CreateView()
            Try
                If ProtectCheck() = False Then Exit Sub
                ' FrmCreateView is shown modally with nothing preset and disposed on close.
                Using Fm As New FrmCreateView
                    Autodesk.AutoCAD.ApplicationServices.Application.ShowModalDialog(Fm)
                End Using

            Catch ex As Autodesk.AutoCAD.Runtime.Exception
                Message.ErrMessage(ex, "ADDS_CreateView コマンドでエラー")
            Catch ex As System.Exception
                Message.ErrMessage("ADDS_CreateView コマンドでエラー")
            End Try
        End Sub

        ''' <summary>
        ''' [ADDS]-[作図]-[ブロック数集計]
        ''' </summary>
        ''' <remarks></remarks>
        <Autodesk.AutoCAD.Runtime.CommandMethod("Adds", "ADDS_DBCOUNT", CommandFlags.Modal)> _
        Public Sub ADDS_DBCOUNT()
            Try
                If ProtectCheck() = False Then Exit Sub
                ' Runs the VBA macro ADD_DBCOUNT from Module1 of ADD_BLOCK.dvb. This route differs
                ' from ADDS_BLKCOUNT, which calls DbCount.AddsDbcount in-process, although the
                ' summaries of both commands use the same label.
                Tools.SendCommand("(vl-vbarun ""ADD_BLOCK.dvb!Module1.ADD_DBCOUNT"")")

            Catch ex As Autodesk.AutoCAD.Runtime.Exception
                Message.ErrMessage(ex, "ADDS_DBCOUNT コマンドでエラー")
            Catch ex As System.Exception
                Message.ErrMessage("ADDS_DBCOUNT コマンドでエラー")
            End Try
        End Sub

        ''' <summary>
        ''' [ADDS]-[作図]-[文字と引出線]-[文字と引出線]
        ''' </summary>
        ''' <remarks></remarks>
        <Autodesk.AutoCAD.Runtime.CommandMethod("Adds", "ADDS_DKIGO", CommandFlags.Modal)> _
        Public Sub ADDS_DKIGO()
            Try
                If ProtectCheck() = False Then Exit Sub
                ' Project ADD_DRAW.dvb, module MdlDKigo, procedure ADD_DKigo; the same project as
                ' ADDS_BALOON.
                Tools.SendCommand("(vl-vbarun ""ADD_DRAW.dvb!MdlDKigo.ADD_DKigo"")")

            Catch ex As Autodesk.AutoCAD.Runtime.Exception
                Message.ErrMessage(ex, "ADDS_DKIGO コマンドでエラー")
            Catch ex As System.Exception
                Message.ErrMessage("ADDS_DKIGO コマンドでエラー")
            End Try
        End Sub

        ''' <summary>
        ''' [ADDS]-[作図]-[基礎符号表示]
        ''' </summary>
        ''' <remarks></remarks>
        <Autodesk.AutoCAD.Runtime.CommandMethod("Adds", "ADDS_KIGONO", CommandFlags.Modal)> _
        Public Sub ADDS_KIGONO()
            Try
                If ProtectCheck() = False Then Exit Sub
                ' Module1 of ADD_ENED.dvb, procedure ADD_KIGONO. ADDS_QLEXP and ADDS_RESIZEXY call
                ' other procedures in the same module.
                Tools.SendCommand("(vl-vbarun ""ADD_ENED.dvb!Module1.ADD_KIGONO"")")

            Catch ex As Autodesk.AutoCAD.Runtime.Exception
                Message.ErrMessage(ex, "ADDS_KIGONO コマンドでエラー")
            Catch ex As System.Exception
                Message.ErrMessage("ADDS_KIGONO コマンドでエラー")
            End Try
        End Sub

        ''' <summary>
        ''' [ADDS]-[作図]-[再構成]
        ''' </summary>
        ''' <remarks></remarks>
        <Autodesk.AutoCAD.Runtime.CommandMethod("Adds", "ADDS_KOUBAI", CommandFlags.Modal)> _
        Public Sub ADDS_KOUBAI()
            Try
                If ProtectCheck() = False Then Exit Sub
                ' The project is written ADD_Draw.dvb here and ADD_DRAW.dvb in ADDS_BALOON.
                ' Windows file names ignore case, so both spellings name the same file; the module
                ' is MdlKobai and the procedure ADD_KOUBAI.
                Tools.SendCommand("(vl-vbarun ""ADD_Draw.dvb!MdlKobai.ADD_KOUBAI"")")

            Catch ex As Autodesk.AutoCAD.Runtime.Exception
                Message.ErrMessage(ex, "ADDS_KOUBAI コマンドでエラー")
            Catch ex As System.Exception
                Message.ErrMessage("ADDS_KOUBAI コマンドでエラー")
            End Try
        End Sub

        ''' <summary>
        ''' [ADDS]-[作図]-[レイヤー設定]
        ''' </summary>
        ''' <remarks></remarks>
        <Autodesk.AutoCAD.Runtime.CommandMethod("Adds", "ADDS_LAYER", CommandFlags.Modal)> _
        Public Sub ADDS_LAYER()
            Try
                If ProtectCheck() = False Then Exit Sub
                ' Project ADD_LAYER.dvb, module MdlLyr, procedure ADD_LAYER. ADDS_LYRFPURGE calls
                ' a different procedure in this same module.
                Tools.SendCommand("(vl-vbarun ""ADD_LAYER.dvb!MdlLyr.ADD_LAYER"")")

            Catch ex As Autodesk.AutoCAD.Runtime.Exception
                Message.ErrMessage(ex, "ADDS_LAYER コマンドでエラー")
            Catch ex As System.Exception
                Message.ErrMessage("ADDS_LAYER コマンドでエラー")
            End Try
        End Sub

        ''' <summary>
        ''' [ADDS]-[作図]-[不用レイヤー削除]
        ''' </summary>
        ''' <remarks></remarks>
        <Autodesk.AutoCAD.Runtime.CommandMethod("Adds", "ADDS_LYRFPURGE", CommandFlags.Modal)> _
        Public Sub ADDS_LYRFPURGE()
            Try
                If ProtectCheck() = False Then Exit Sub
                ' Same module, MdlLyr in ADD_LAYER.dvb, with procedure ADD_LYRFPURGE.
                Tools.SendCommand("(vl-vbarun ""ADD_LAYER.dvb!MdlLyr.ADD_LYRFPURGE"")")

            Catch ex As Autodesk.AutoCAD.Runtime.Exception
                Message.ErrMessage(ex, "ADDS_LYRFPURGE コマンドでエラー")
            Catch ex As System.Exception
                Message.ErrMessage("ADDS_LYRFPURGE コマンドでエラー")
            End Try
        End Sub


        ''' <summary>
        ''' [ADDS]-[作図]-[レイヤー変更]
        ''' </summary>
        ''' <remarks></remarks>
        <Autodesk.AutoCAD.Runtime.CommandMethod("Adds", "ADDS_LayerChange", CommandFlags.Modal)> _
        Public Sub ADDS_LayerChange()
            ' The error text below names the command differently from its registered name.
            Try
                If ProtectCheck() = False Then Exit Sub
                ' FrmLayerChange opens with no preset values and is disposed when closed.
                Using Fm As New FrmLayerChange
                    Autodesk.AutoCAD.ApplicationServices.Application.ShowModalDialog(Fm)
                End Using

            Catch ex As Autodesk.AutoCAD.Runtime.Exception
                Message.ErrMessage(ex, "ADDS_LeyarChange コマンドでエラー")
            Catch ex As System.Exception
                Message.ErrMessage("ADDS_LeyarChange コマンドでエラー")
            End Try
        End Sub

        ''' <summary>
        ''' [ADDS]-[作図]-[ｵﾌｾｯﾄ寸法]
        ''' </summary>
        ''' <remarks></remarks>
        <Autodesk.AutoCAD.Runtime.CommandMethod("Adds", "ADDS_OPENO", CommandFlags.Modal)> _
        Public Sub ADDS_OPENO()
            Try
                If ProtectCheck() = False Then Exit Sub
                ' Project ADD_OPENO.dvb, Module1, procedure ADD_OPENO.
                Tools.SendCommand("(vl-vbarun ""ADD_OPENO.dvb!Module1.ADD_OPENO"")")

            Catch ex As Autodesk.AutoCAD.Runtime.Exception
                Message.ErrMessage(ex, "ADDS_OPENO コマンドでエラー")
            Catch ex As System.Exception
                Message.ErrMessage("ADDS_OPENO コマンドでエラー")
            End Try
        End Sub

        ''' <summary>
        ''' [ADDS]-[作図]-[図面集計]
        ''' </summary>
        ''' <remarks>作図リボンでは､[ドロー2]-[図面集計]-[図面集計]に変更</remarks>
        <Autodesk.AutoCAD.Runtime.CommandMethod("Adds", "ADDS_PLOT", CommandFlags.Modal)> _
        Public Sub ADDS_PLOT()
            Try
                If ProtectCheck() = False Then Exit Sub
                ' Project ADD_PLOT.dvb, Module1, procedure ADD_PLOT. ADDS_PLOT2 uses its own
                ' project file, ADD_PLOT2.dvb, not a second macro in this one.
                Tools.SendCommand("(vl-vbarun ""ADD_PLOT.dvb!Module1.ADD_PLOT"")")

            Catch ex As Autodesk.AutoCAD.Runtime.Exception
                Message.ErrMessage(ex, "ADDS_PLOT コマンドでエラー")
            Catch ex As System.Exception
                Message.ErrMessage("ADDS_PLOT コマンドでエラー")
            End Try
        End Sub

        ''' <summary>
        ''' [ADDS]-[作図]-[図面集計(DWG合体)]
        ''' </summary>
        ''' <remarks></remarks>
        <Autodesk.AutoCAD.Runtime.CommandMethod("Adds", "ADDS_PLOT2", CommandFlags.Modal)> _
        Public Sub ADDS_PLOT2()
            Try
                If ProtectCheck() = False Then Exit Sub
                ' Project ADD_PLOT2.dvb, Module1, procedure ADD_PLOT2.
                Tools.SendCommand("(vl-vbarun ""ADD_PLOT2.dvb!Module1.ADD_PLOT2"")")

            Catch ex As Autodesk.AutoCAD.Runtime.Exception
                Message.ErrMessage(ex, "ADDS_PLOT2 コマンドでエラー")
            Catch ex As System.Exception
                Message.ErrMessage("ADDS_PLOT2 コマンドでエラー")
            End Try
        End Sub

        ''' <summary>
        ''' [ADDS]-[作図]-[属性ブロック連続入力]
        ''' </summary>
        ''' <remarks></remarks>
        <Autodesk.AutoCAD.Runtime.CommandMethod("Adds", "ADDS_QLEXP", CommandFlags.Modal)> _
        Public Sub ADDS_QLEXP()
            Try
                If ProtectCheck() = False Then Exit Sub
                ' Module1 of ADD_ENED.dvb, procedure ADD_QLEXP; the same module as ADDS_KIGONO and
                ' ADDS_RESIZEXY.
                Tools.SendCommand("(vl-vbarun ""ADD_ENED.dvb!Module1.ADD_QLEXP"")")

            Catch ex As Autodesk.AutoCAD.Runtime.Exception
                Message.ErrMessage(ex, "ADDS_QLEXP コマンドでエラー")
            Catch ex As System.Exception
                Message.ErrMessage("ADDS_QLEXP コマンドでエラー")
            End Try
        End Sub

        ''' <summary>
        ''' [ADDS]-[作図]-[矩形および積算]-[矩形作成]
        ''' </summary>
        ''' <remarks></remarks>
        <Autodesk.AutoCAD.Runtime.CommandMethod("Adds", "ADDS_RECTAN", CommandFlags.Modal)> _
        Public Sub ADDS_RECTAN()
            Try
                If ProtectCheck() = False Then Exit Sub
                ' ADD_RECTAN.dvb holds all the rectangle macros sent from this class: module
                ' MdlRec with ADD_RECTAN here and ADD_SQUARE in ADDS_SQUARE, MdlCM for
                ' ADDS_RECTANCM, and MdlNC for ADDS_RECTANNC.
                Tools.SendCommand("(vl-vbarun ""ADD_RECTAN.dvb!MdlRec.ADD_RECTAN"")")

            Catch ex As Autodesk.AutoCAD.Runtime.Exception
                Message.ErrMessage(ex, "ADDS_RECTAN コマンドでエラー")
            Catch ex As System.Exception
                Message.ErrMessage("ADDS_RECTAN コマンドでエラー")
            End Try
        End Sub

        ''' <summary>
        ''' [ADDS]-[作図]-[矩形および積算]-[矩形作成鉄骨TEXT付(CM)]
        ''' </summary>
        ''' <remarks></remarks>
        <Autodesk.AutoCAD.Runtime.CommandMethod("Adds", "ADDS_RECTANCM", CommandFlags.Modal)> _
        Public Sub ADDS_RECTANCM()
            Try
                If ProtectCheck() = False Then Exit Sub
                ' Module MdlCM of ADD_RECTAN.dvb, procedure ADD_RECTANCM.
                Tools.SendCommand("(vl-vbarun ""ADD_RECTAN.dvb!MdlCM.ADD_RECTANCM"")")

            Catch ex As Autodesk.AutoCAD.Runtime.Exception
                Message.ErrMessage(ex, "ADDS_RECTANCM コマンドでエラー")
            Catch ex As System.Exception
                Message.ErrMessage("ADDS_RECTANCM コマンドでエラー")
            End Try
        End Sub

        ''' <summary>
        ''' [ADDS]-[作図]-[矩形および積算]-[矩形作成ツールバー]
        ''' </summary>
        ''' <remarks></remarks>
        <Autodesk.AutoCAD.Runtime.CommandMethod("Adds", "ADDS_RECTANNC", CommandFlags.Modal)> _
        Public Sub ADDS_RECTANNC()
            Try
                If ProtectCheck() = False Then Exit Sub
                ' Module MdlNC of ADD_RECTAN.dvb, procedure ADD_RECTANNC.
                Tools.SendCommand("(vl-vbarun ""ADD_RECTAN.dvb!MdlNC.ADD_RECTANNC"")")

            Catch ex As Autodesk.AutoCAD.Runtime.Exception
                Message.ErrMessage(ex, "ADDS_RECTANNC コマンドでエラー")
            Catch ex As System.Exception
                Message.ErrMessage("ADDS_RECTANNC コマンドでエラー")
            End Try
        End Sub

        ''' <summary>
        ''' [ADDS]-[作図]-[ブロック参照を置換]
        ''' </summary>
        ''' <remarks></remarks>
        <Autodesk.AutoCAD.Runtime.CommandMethod("Adds", "ADDS_REPBLK", CommandFlags.Modal)> _
        Public Sub ADDS_REPBLK()
            Try
                If ProtectCheck() = False Then Exit Sub
                ' Module1 of ADD_BLOCK.dvb, procedure ADD_REPBLK. ADDS_DBCOUNT and ADDS_WELD call
                ' other procedures in this module.
                Tools.SendCommand("(vl-vbarun ""ADD_BLOCK.dvb!Module1.ADD_REPBLK"")")

            Catch ex As Autodesk.AutoCAD.Runtime.Exception
                Message.ErrMessage(ex, "ADDS_REPBLK コマンドでエラー")
            Catch ex As System.Exception
                Message.ErrMessage("ADDS_REPBLK コマンドでエラー")
            End Try
        End Sub

        ''' <summary>
        ''' [ADDS]-[作図]-[X,Y再配置]
        ''' </summary>
        ''' <remarks></remarks>
        <Autodesk.AutoCAD.Runtime.CommandMethod("Adds", "ADDS_RESIZEXY", CommandFlags.Modal)> _
        Public Sub ADDS_RESIZEXY()
            Try
                If ProtectCheck() = False Then Exit Sub
                ' Module1 of ADD_ENED.dvb, procedure ADD_RESIZEXY.
                Tools.SendCommand("(vl-vbarun ""ADD_ENED.dvb!Module1.ADD_RESIZEXY"")")

            Catch ex As Autodesk.AutoCAD.Runtime.Exception
                Message.ErrMessage(ex, "ADDS_RESIZEXY コマンドでエラー")
            Catch ex As System.Exception
                Message.ErrMessage("ADDS_RESIZEXY コマンドでエラー")
            End Try
        End Sub

        ''' <summary>
        ''' [ADDS]-[Adds]-[作図]-[尺度設定(用紙内)]
        ''' </summary>
        ''' <remarks></remarks>
        <Autodesk.AutoCAD.Runtime.CommandMethod("Adds", "ADDS_SETSCALE_MODEL", CommandFlags.Modal)> _
        Public Sub ADDS_SETSCALE_MODEL()
            Try
                If ProtectCheck() = False Then Exit Sub
                ' In ADD_Setting.dvb, Module1 holds both scale macros, ADD_SETSCALE_MODEL here and
                ' ADD_SETSCALE_VIEWPORTS in the next command. Module MdlVP_View holds the viewport
                ' lock and viewport scale macros.
                Tools.SendCommand("(vl-vbarun ""ADD_Setting.dvb!Module1.ADD_SETSCALE_MODEL"")")

            Catch ex As Autodesk.AutoCAD.Runtime.Exception
                Message.ErrMessage(ex, "ADDS_SETSCALE_MODEL コマンドでエラー")
            Catch ex As System.Exception
                Message.ErrMessage("ADDS_SETSCALE_MODEL コマンドでエラー")
            End Try
        End Sub

        ''' <summary>
        ''' [ADDS]-[Adds]-[作図]-[尺度再設定(C)]
        ''' </summary>
        ''' <remarks></remarks>
        <Autodesk.AutoCAD.Runtime.CommandMethod("Adds", "ADDS_SETSCALE_VIEWPORTS", CommandFlags.Modal)> _
        Public Sub ADDS_SETSCALE_VIEWPORTS()
            Try
                If ProtectCheck() = False Then Exit Sub
                ' Module1 of ADD_Setting.dvb, procedure ADD_SETSCALE_VIEWPORTS.
                Tools.SendCommand("(vl-vbarun ""ADD_Setting.dvb!Module1.ADD_SETSCALE_VIEWPORTS"")")

            Catch ex As Autodesk.AutoCAD.Runtime.Exception
                Message.ErrMessage(ex, "ADDS_SETSCALE_VIEWPORTS コマンドでエラー")
            Catch ex As System.Exception
                Message.ErrMessage("ADDS_SETSCALE_VIEWPORTS コマンドでエラー")
            End Try
        End Sub

        ''' <summary>
        ''' [ADDS]-[後続作業]-[ビューポートロック状態設定]
        ''' </summary>
        ''' <remarks></remarks>
        <Autodesk.AutoCAD.Runtime.CommandMethod("Adds", "ADDS_SETVPLOCKED", CommandFlags.Modal)> _
        Public Sub ADDS_SETVPLOCKED()
            Try
                If ProtectCheck() = False Then Exit Sub
                ' Module MdlVP_View of ADD_Setting.dvb, procedure ADD_SetVPLocked.
                Tools.SendCommand("(vl-vbarun ""ADD_Setting.dvb!MdlVP_View.ADD_SetVPLocked"")")

            Catch ex As Autodesk.AutoCAD.Runtime.Exception
                Message.ErrMessage(ex, "ADDS_SETVPLOCKED コマンドでエラー")
            Catch ex As System.Exception
                Message.ErrMessage("ADDS_SETVPLOCKED コマンドでエラー")
            End Try
        End Sub

        ''' <summary>
        ''' [ADDS]-[後続作業]-[ビューポート尺度設定]
        ''' </summary>
        ''' <remarks></remarks>
        <Autodesk.AutoCAD.Runtime.CommandMethod("Adds", "ADDS_SETVPSCALE", CommandFlags.Modal)> _
        Public Sub ADDS_SETVPSCALE()
            Try
                If ProtectCheck() = False Then Exit Sub
                ' Module MdlVP_View of ADD_Setting.dvb, procedure ADD_SetVPScale; the same module
                ' as ADDS_SETVPLOCKED.
                Tools.SendCommand("(vl-vbarun ""ADD_Setting.dvb!MdlVP_View.ADD_SetVPScale"")")

            Catch ex As Autodesk.AutoCAD.Runtime.Exception
                Message.ErrMessage(ex, "ADDS_SETVPSCALE コマンドでエラー")
            Catch ex As System.Exception
                Message.ErrMessage("ADDS_SETVPSCALE コマンドでエラー")
            End Try
        End Sub

        ''' <summary>
        ''' [ADDS]-[作図]-[ｼｰﾄｾｯﾄ作成]
        ''' </summary>
        ''' <remarks>作図リボンでは､[ドロー２]-[シートセット]-[ｼｰﾄｾｯﾄ作成]に変更</remarks>
        <Autodesk.AutoCAD.Runtime.CommandMethod("Adds", "ADDS_SHEETSET", CommandFlags.Modal)> _
        Public Sub ADDS_SHEETSET()
            Try
                If ProtectCheck() = False Then Exit Sub
                ' Project ADD_SHEETSET.DVB, Module1, procedure ADD_SHEETSET. The capital extension
                ' names the same kind of file as the lower-case .dvb paths, because Windows
                ' ignores case in file names.
                Tools.SendCommand("(vl-vbarun ""ADD_SHEETSET.DVB!Module1.ADD_SHEETSET"")")

            Catch ex As Autodesk.AutoCAD.Runtime.Exception
                Message.ErrMessage(ex, "ADDS_SHEETSET コマンドでエラー")
            Catch ex As System.Exception
                Message.ErrMessage("ADDS_SHEETSET コマンドでエラー")
            End Try
        End Sub

        ''' <summary>
        ''' [ADDS]-[作図]-[ｼｰﾄｾｯﾄビュー作成]
        ''' </summary>
        ''' <remarks>作図リボンでは､[ドロー２]-[シートセット]-[ｼｰﾄｾｯﾄビュー作成]に変更</remarks>
        <Autodesk.AutoCAD.Runtime.CommandMethod("Adds", "ADDS_SHEETSETVIEW", CommandFlags.Modal)> _
        Public Sub ADDS_SHEETSETVIEW()
            Try
                If ProtectCheck() = False Then Exit Sub
                ' The project ADD_SSETVIEW.DVB is named differently from the command, so searching
                ' for the command name alone will not find the file that holds procedure
                ' ADD_SHEETSETVIEW.
                Tools.SendCommand("(vl-vbarun ""ADD_SSETVIEW.DVB!Module1.ADD_SHEETSETVIEW"")")

            Catch ex As Autodesk.AutoCAD.Runtime.Exception
                Message.ErrMessage(ex, "ADDS_SHEETSETVIEW コマンドでエラー")
            Catch ex As System.Exception
                Message.ErrMessage("ADDS_SHEETSETVIEW コマンドでエラー")
            End Try
        End Sub

        ''' <summary>
        ''' [ADDS]-[作図]-[矩形および積算]-[矩形作成四角]
        ''' </summary>
        ''' <remarks></remarks>
        <Autodesk.AutoCAD.Runtime.CommandMethod("Adds", "ADDS_SQUARE", CommandFlags.Modal)> _
        Public Sub ADDS_SQUARE()
            Try
                If ProtectCheck() = False Then Exit Sub
                ' Module MdlRec of ADD_RECTAN.dvb, procedure ADD_SQUARE; the same module as
                ' ADDS_RECTAN.
                Tools.SendCommand("(vl-vbarun ""ADD_RECTAN.dvb!MdlRec.ADD_SQUARE"")")

            Catch ex As System.Exception
                ' This command has a single Catch. AutoCAD runtime exceptions also derive from
                ' System.Exception, so they land here too, and only the text is passed on.
                Message.ErrMessage("ADDS_SQUARE コマンドでエラー")
            End Try
        End Sub

        ''' <summary>
        ''' [ADDS]-[作図]-[端子符号]
        ''' </summary>
        ''' <remarks></remarks>
        <Autodesk.AutoCAD.Runtime.CommandMethod("Adds", "ADDS_TSIN", CommandFlags.Modal)> _
        Public Sub ADDS_TSIN()
            Try
                If ProtectCheck() = False Then Exit Sub
                ' FrmTsin is shown modally with nothing preset and disposed on close.
                Using Fm As New FrmTsin
                    Autodesk.AutoCAD.ApplicationServices.Application.ShowModalDialog(Fm)
                End Using

            Catch ex As Autodesk.AutoCAD.Runtime.Exception
                Message.ErrMessage(ex, "ADDS_TSIN コマンドでエラー")
            Catch ex As System.Exception
                Message.ErrMessage("ADDS_TSIN コマンドでエラー")
            End Try
        End Sub

        ''' <summary>
        ''' [ADDS]-[作図]-[項目符号並び]
        ''' </summary>
        ''' <remarks></remarks>
        <Autodesk.AutoCAD.Runtime.CommandMethod("Adds", "ADDS_TSIN2", CommandFlags.Modal)> _
        Public Sub ADDS_TSIN2()
            Try
                If ProtectCheck() = False Then Exit Sub
                ' Although the command is registered as ADDS_TSIN2, it opens FrmKsin, not FrmTsin;
                ' this line, not the command name, chooses the dialog class.
                Using Fm As New FrmKsin
                    Autodesk.AutoCAD.ApplicationServices.Application.ShowModalDialog(Fm)
                End Using

            Catch ex As Autodesk.AutoCAD.Runtime.Exception
                Message.ErrMessage(ex, "ADDS_TSIN2 コマンドでエラー")
            Catch ex As System.Exception
                Message.ErrMessage("ADDS_TSIN2 コマンドでエラー")
            End Try
        End Sub

        ''' <summary>
        ''' [ADDS]-[作図]-[カーテンウォール]
        ''' </summary>
        ''' <remarks></remarks>
        <Autodesk.AutoCAD.Runtime.CommandMethod("Adds", "ADDS_WALL", CommandFlags.Modal)> _
        Public Sub ADDS_WALL()
            Try
                If ProtectCheck() = False Then Exit Sub
                ' Project ADD_Draw.DVB, module MdlWall, procedure ADD_WALL. The same file as
                ' ADD_DRAW.dvb is meant, since the case differences do not matter to Windows file
                ' names.
                Tools.SendCommand("(vl-vbarun ""ADD_Draw.DVB!MdlWall.ADD_WALL"")")

            Catch ex As Autodesk.AutoCAD.Runtime.Exception
                Message.ErrMessage(ex, "ADDS_WALL コマンドでエラー")
            Catch ex As System.Exception
                Message.ErrMessage("ADDS_WALL コマンドでエラー")
            End Try
        End Sub

        ''' <summary>
        ''' [ADDS]-[作図]-[溶接]
        ''' </summary>
        ''' <remarks></remarks>
        <Autodesk.AutoCAD.Runtime.CommandMethod("Adds", "ADDS_WELD", CommandFlags.Modal)> _
        Public Sub ADDS_WELD()
            Try
                If ProtectCheck() = False Then Exit Sub
                ' Module1 of ADD_BLOCK.dvb, procedure ADD_WELD.
                Tools.SendCommand("(vl-vbarun ""ADD_BLOCK.dvb!Module1.ADD_WELD"")")

            Catch ex As Autodesk.AutoCAD.Runtime.Exception
                Message.ErrMessage(ex, "ADDS_WELD コマンドでエラー")
            Catch ex As System.Exception
                Message.ErrMessage("ADDS_WELD コマンドでエラー")
            End Try
        End Sub

        ''' <summary>
        ''' [ADDS]-[共通ツールバー]-[オブジェクト表示ツールバー]-[オブジェクト削除]
        ''' </summary>
        ''' <remarks></remarks>
        <Autodesk.AutoCAD.Runtime.CommandMethod("Adds", "ADDS_AERASE", CommandFlags.Modal)> _
        Public Sub ADDS_AERASE()
            Try
                If ProtectCheck() = False Then Exit Sub
                ' From here on, most commands send a bare command name with no LISP wrapper: each
                ' ADDS_ entry point forwards to a name starting ADD_. None of the forwarded names
                ' equals a name registered in this class, so none of these calls re-enters a
                ' command defined here.
                Tools.SendCommand("ADD_AERASE")

            Catch ex As Autodesk.AutoCAD.Runtime.Exception
                Message.ErrMessage(ex, "ADDS_AERASE コマンドでエラー")
            Catch ex As System.Exception
                Message.ErrMessage("ADDS_AERASE コマンドでエラー")
            End Try
        End Sub

        ''' <summary>
        ''' [ADDS]-[共通ツールバー]-[オブジェクト表示ツールバー]-[オブジェクト削除2]
        ''' </summary>
        ''' <remarks></remarks>
        <Autodesk.AutoCAD.Runtime.CommandMethod("Adds", "ADDS_AERASE2", CommandFlags.Modal)> _
        Public Sub ADDS_AERASE2()
            Try
                If ProtectCheck() = False Then Exit Sub
                ' Second variant of the erase command: ADDS_AERASE forwards ADD_AERASE, and this
                ' one forwards ADD_AERASE2.
                Tools.SendCommand("ADD_AERASE2")

            Catch ex As Autodesk.AutoCAD.Runtime.Exception
                Message.ErrMessage(ex, "ADDS_AERASE2 コマンドでエラー")
            Catch ex As System.Exception
                Message.ErrMessage("ADDS_AERASE2 コマンドでエラー")
            End Try
        End Sub

        ''' <summary>
        ''' [ADDS]-[共通ツールバー]-[オブジェクト表示ツールバー]-[面積寸法]
        ''' </summary>
        ''' <remarks></remarks>
        <Autodesk.AutoCAD.Runtime.CommandMethod("Adds", "ADDS_AREALTXT", CommandFlags.Modal)> _
        Public Sub ADDS_AREALTXT()
            Try
                If ProtectCheck() = False Then Exit Sub
                ' ADDS_AREATXT below has the same summary label but forwards ADD_AREATXT, so the
                ' two commands differ only by name.
                Tools.SendCommand("ADD_AREALTXT")

            Catch ex As Autodesk.AutoCAD.Runtime.Exception
                Message.ErrMessage(ex, "ADDS_AREALTXT コマンドでエラー")
            Catch ex As System.Exception
                Message.ErrMessage("ADDS_AREALTXT コマンドでエラー")
            End Try
        End Sub

        ''' <summary>
        ''' [ADDS]-[共通ツールバー]-[オブジェクト表示ツールバー]-[面積寸法]
        ''' </summary>
        ''' <remarks></remarks>
        <Autodesk.AutoCAD.Runtime.CommandMethod("Adds", "ADDS_AREATXT", CommandFlags.Modal)> _
        Public Sub ADDS_AREATXT()
            Try
                If ProtectCheck() = False Then Exit Sub
                Tools.SendCommand("ADD_AREATXT")

            Catch ex As Autodesk.AutoCAD.Runtime.Exception
                Message.ErrMessage(ex, "ADDS_AREATXT コマンドでエラー")
            Catch ex As System.Exception
                Message.ErrMessage("ADDS_AREATXT コマンドでエラー")
            End Try
        End Sub

        ''' <summary>
        ''' [ADDS]-[共通ツールバー]-[オブジェクト表示ツールバー]-[部材配置]
        ''' </summary>
        ''' <remarks></remarks>
        <Autodesk.AutoCAD.Runtime.CommandMethod("Adds", "ADDS_ARRAYA", CommandFlags.Modal)> _
        Public Sub ADDS_ARRAYA()
            Try
                If ProtectCheck() = False Then Exit Sub
                ' A forwarded command name, unlike ADDS_ARRAYARC and ADDS_ARRAYEDG, which run VBA
                ' macros from ADD_ENED.dvb through vl-vbarun.
                Tools.SendCommand("ADD_ARRAYA")

            Catch ex As Autodesk.AutoCAD.Runtime.Exception
                Message.ErrMessage(ex, "ADDS_ARRAYA コマンドでエラー")
            Catch ex As System.Exception
                Message.ErrMessage("ADDS_ARRAYA コマンドでエラー")
            End Try
        End Sub

        ''' <summary>
        ''' [ADDS]-[共通ツールバー]-[オブジェクト作成ツールバー]-[矢印作成]
        ''' </summary>
        ''' <remarks></remarks>
        <Autodesk.AutoCAD.Runtime.CommandMethod("Adds", "ADDS_ARROW", CommandFlags.Modal)> _
        Public Sub ADDS_ARROW()
            Try
                If ProtectCheck() = False Then Exit Sub
                ' ADDS_GROUPUN carries the same summary label but forwards ADD_GROUPUN, a separate
                ' command.
                Tools.SendCommand("ADD_ARROW")

            Catch ex As Autodesk.AutoCAD.Runtime.Exception
                Message.ErrMessage(ex, "ADDS_ARROW コマンドでエラー")
            Catch ex As System.Exception
                Message.ErrMessage("ADDS_ARROW コマンドでエラー")
            End Try
        End Sub

        ''' <summary>
        ''' [ADDS]-[共通ツールバー]-[オブジェクト表示ツールバー]-[角度方向線]
        ''' </summary>
        ''' <remarks></remarks>
        <Autodesk.AutoCAD.Runtime.CommandMethod("Adds", "ADDS_AZIMUTH", CommandFlags.Modal)> _
        Public Sub ADDS_AZIMUTH()
            Try
                If ProtectCheck() = False Then Exit Sub
                Tools.SendCommand("ADD_AZIMUTH")

            Catch ex As Autodesk.AutoCAD.Runtime.Exception
                Message.ErrMessage(ex, "ADDS_AZIMUTH コマンドでエラー")
            Catch ex As System.Exception
                Message.ErrMessage("ADDS_AZIMUTH コマンドでエラー")
            End Try
        End Sub

        ''' <summary>
        ''' [ADDS]-[共通ツールバー]-[オブジェクト表示ツールバー]-[キーワードブロック参照配置]
        ''' </summary>
        ''' <remarks></remarks>
        <Autodesk.AutoCAD.Runtime.CommandMethod("Adds", "ADDS_BLOCKA", CommandFlags.Modal)> _
        Public Sub ADDS_BLOCKA()
            Try
                If ProtectCheck() = False Then Exit Sub
                Tools.SendCommand("ADD_BLOCKA")

            Catch ex As Autodesk.AutoCAD.Runtime.Exception
                Message.ErrMessage(ex, "ADDS_BLOCKA コマンドでエラー")
            Catch ex As System.Exception
                Message.ErrMessage("ADDS_BLOCKA コマンドでエラー")
            End Try
        End Sub

        ''' <summary>
        ''' [ADDS]-[共通ツールバー]-[オブジェクト表示ツールバー]-[BLOCK配置(未来)]
        ''' </summary>
        ''' <remarks></remarks>
        <Autodesk.AutoCAD.Runtime.CommandMethod("Adds", "ADDS_BLOCKU", CommandFlags.Modal)> _
        Public Sub ADDS_BLOCKU()
            Try
                If ProtectCheck() = False Then Exit Sub
                ' Sent in mixed case as ADD_BlockU. This is one of several forwarded names here
                ' that are not all in capitals, along with Add_dimarc, add_hatchltxt and the
                ' Add_Tategu series.
                Tools.SendCommand("ADD_BlockU")

            Catch ex As Autodesk.AutoCAD.Runtime.Exception
                Message.ErrMessage(ex, "ADDS_BLOCKU コマンドでエラー")
            Catch ex As System.Exception
                Message.ErrMessage("ADDS_BLOCKU コマンドでエラー")
            End Try
        End Sub

        ''' <summary>
        ''' [ADDS]-[共通ツールバー]-[オブジェクト表示ツールバー]-[曲線状の作図]
        ''' </summary>
        ''' <remarks></remarks>
        <Autodesk.AutoCAD.Runtime.CommandMethod("Adds", "ADDS_CLINE", CommandFlags.Modal)> _
        Public Sub ADDS_CLINE()
            Try
                If ProtectCheck() = False Then Exit Sub
                Tools.SendCommand("ADD_CLINE")

            Catch ex As Autodesk.AutoCAD.Runtime.Exception
                Message.ErrMessage(ex, "ADDS_CLINE コマンドでエラー")
            Catch ex As System.Exception
                Message.ErrMessage("ADDS_CLINE コマンドでエラー")
            End Try
        End Sub

        ''' <summary>
        ''' [ADDS]-[共通ツールバー]-[オブジェクト表示ツールバー]-[コピー連続]
        ''' </summary>
        ''' <remarks></remarks>
        <Autodesk.AutoCAD.Runtime.CommandMethod("Adds", "ADDS_COPYA", CommandFlags.Modal)> _
        Public Sub ADDS_COPYA()
            Try
                If ProtectCheck() = False Then Exit Sub
                Tools.SendCommand("ADD_COPYA")

            Catch ex As Autodesk.AutoCAD.Runtime.Exception
                Message.ErrMessage(ex, "ADDS_COPYA コマンドでエラー")
            Catch ex As System.Exception
                Message.ErrMessage("ADDS_COPYA コマンドでエラー")
            End Try
        End Sub

        ''' <summary>
        ''' [ADDS]-[共通ツールバー]-[オブジェクト表示ツールバー]-[全寸法(動的配列)]
        ''' </summary>
        ''' <remarks></remarks>
        <Autodesk.AutoCAD.Runtime.CommandMethod("Adds", "ADDS_DIMARC", CommandFlags.Modal)> _
        Public Sub ADDS_DIMARC()
            Try
                If ProtectCheck() = False Then Exit Sub
                ' Sent as Add_dimarc, with the part after the prefix in lower case.
                Tools.SendCommand("Add_dimarc")

            Catch ex As Autodesk.AutoCAD.Runtime.Exception
                Message.ErrMessage(ex, "ADDS_DIMARC コマンドでエラー")
            Catch ex As System.Exception
                Message.ErrMessage("ADDS_DIMARC コマンドでエラー")
            End Try
        End Sub

        ''' <summary>
        ''' [ADDS]-[共通ツールバー]-[オブジェクト表示ツールバー]-[全寸法作成]
        ''' </summary>
        ''' <remarks></remarks>
        <Autodesk.AutoCAD.Runtime.CommandMethod("Adds", "ADDS_DIMALL", CommandFlags.Modal)> _
        Public Sub ADDS_DIMALL()
            Try
                If ProtectCheck() = False Then Exit Sub
                Tools.SendCommand("ADD_DIMALL")

            Catch ex As Autodesk.AutoCAD.Runtime.Exception
                Message.ErrMessage(ex, "ADDS_DIMALL コマンドでエラー")
            Catch ex As System.Exception
                Message.ErrMessage("ADDS_DIMALL コマンドでエラー")
            End Try
        End Sub

        ''' <summary>
        ''' [ADDS]-[共通ツールバー]-[オブジェクト表示ツールバー]-[全寸法(AutoCAD)]
        ''' </summary>
        ''' <remarks></remarks>
        <Autodesk.AutoCAD.Runtime.CommandMethod("Adds", "ADDS_DIMATOTAL", CommandFlags.Modal)> _
        Public Sub ADDS_DIMATOTAL()
            Try
                If ProtectCheck() = False Then Exit Sub
                Tools.SendCommand("ADD_DIMATOTAL")

            Catch ex As Autodesk.AutoCAD.Runtime.Exception
                Message.ErrMessage(ex, "ADDS_DIMATOTAL コマンドでエラー")
            Catch ex As System.Exception
                Message.ErrMessage("ADDS_DIMATOTAL コマンドでエラー")
            End Try
        End Sub

        ''' <summary>
        ''' [ADDS]-[共通ツールバー]-[オブジェクト表示ツールバー]-[半寸法]
        ''' </summary>
        ''' <remarks></remarks>
        <Autodesk.AutoCAD.Runtime.CommandMethod("Adds", "ADDS_DIMDOT", CommandFlags.Modal)> _
        Public Sub ADDS_DIMDOT()
            Try
                If ProtectCheck() = False Then Exit Sub
                Tools.SendCommand("ADD_DIMDOT")

            Catch ex As Autodesk.AutoCAD.Runtime.Exception
                Message.ErrMessage(ex, "ADDS_DIMDOT コマンドでエラー")
            Catch ex As System.Exception
                Message.ErrMessage("ADDS_DIMDOT コマンドでエラー")
            End Try
        End Sub

        ''' <summary>
        ''' [ADDS]-[共通ツールバー]-[オブジェクト表示ツールバー]-[対辺と長さ作成]
        ''' </summary>
        ''' <remarks></remarks>
        <Autodesk.AutoCAD.Runtime.CommandMethod("Adds", "ADDS_DIMDW", CommandFlags.Modal)> _
        Public Sub ADDS_DIMDW()
            Try
                If ProtectCheck() = False Then Exit Sub
                ' The DIMDW trio forwards ADD_DIMDW here, ADD_DIMDWLF in ADDS_DIMDWLF, and
                ' ADD_DIMDWRG in ADDS_DIMDWRG. Each suffix is passed through unchanged.
                Tools.SendCommand("ADD_DIMDW")

            Catch ex As Autodesk.AutoCAD.Runtime.Exception
                Message.ErrMessage(ex, "ADDS_DIMDW コマンドでエラー")
            Catch ex As System.Exception
                Message.ErrMessage("ADDS_DIMDW コマンドでエラー")
            End Try
        End Sub

        ''' <summary>
        ''' [ADDS]-[共通ツールバー]-[オブジェクト表示ツールバー]-[対辺と長さ追加(左)]
        ''' </summary>
        ''' <remarks></remarks>
        <Autodesk.AutoCAD.Runtime.CommandMethod("Adds", "ADDS_DIMDWLF", CommandFlags.Modal)> _
        Public Sub ADDS_DIMDWLF()
            Try
                If ProtectCheck() = False Then Exit Sub
                Tools.SendCommand("ADD_DIMDWLF")

            Catch ex As Autodesk.AutoCAD.Runtime.Exception
                Message.ErrMessage(ex, "ADDS_DIMDWLF コマンドでエラー")
            Catch ex As System.Exception
                Message.ErrMessage("ADDS_DIMDWLF コマンドでエラー")
            End Try
        End Sub

        ''' <summary>
        ''' [ADDS]-[共通ツールバー]-[オブジェクト表示ツールバー]-[対辺と長さ追加]
        ''' </summary>
        ''' <remarks></remarks>
        <Autodesk.AutoCAD.Runtime.CommandMethod("Adds", "ADDS_DIMDWRG", CommandFlags.Modal)> _
        Public Sub ADDS_DIMDWRG()
            Try
                If ProtectCheck() = False Then Exit Sub
                Tools.SendCommand("ADD_DIMDWRG")

            Catch ex As Autodesk.AutoCAD.Runtime.Exception
                Message.ErrMessage(ex, "ADDS_DIMDWRG コマンドでエラー")
            Catch ex As System.Exception
                Message.ErrMessage("ADDS_DIMDWRG コマンドでエラー")
            End Try
        End Sub

        ''' <summary>
        ''' [ADDS]-[共通ツールバー]-[オブジェクト表示ツールバー]-[寸法点位置]
        ''' </summary>
        ''' <remarks></remarks>
        <Autodesk.AutoCAD.Runtime.CommandMethod("Adds", "ADDS_DIMFLIPARROW", CommandFlags.Modal)> _
        Public Sub ADDS_DIMFLIPARROW()
            Try
                If ProtectCheck() = False Then Exit Sub
                Tools.SendCommand("ADD_DIMFLIPARROW")

            Catch ex As Autodesk.AutoCAD.Runtime.Exception
                Message.ErrMessage(ex, "ADDS_DIMFLIPARROW コマンドでエラー")
            Catch ex As System.Exception
                Message.ErrMessage("ADDS_DIMFLIPARROW コマンドでエラー")
            End Try
        End Sub

        ''' <summary>
        ''' [ADDS]-[共通ツールバー]-[オブジェクト表示ツールバー]-[寸法位置反転]
        ''' </summary>
        ''' <remarks></remarks>
        <Autodesk.AutoCAD.Runtime.CommandMethod("Adds", "ADDS_DIMHOM", CommandFlags.Modal)> _
        Public Sub ADDS_DIMHOM()
            Try
                If ProtectCheck() = False Then Exit Sub
                Tools.SendCommand("ADD_DIMHOM")

            Catch ex As Autodesk.AutoCAD.Runtime.Exception
                Message.ErrMessage(ex, "ADDS_DIMHOM コマンドでエラー")
            Catch ex As System.Exception
                Message.ErrMessage("ADDS_DIMHOM コマンドでエラー")
            End Try
        End Sub

        ''' <summary>
        ''' [ADDS]-[共通ツールバー]-[オブジェクト表示ツールバー]-[寸法線長作成]
        ''' </summary>
        ''' <remarks></remarks>
        <Autodesk.AutoCAD.Runtime.CommandMethod("Adds", "ADDS_DIML1", CommandFlags.Modal)> _
        Public Sub ADDS_DIML1()
            Try
                If ProtectCheck() = False Then Exit Sub
                ' ADDS_DIMLA1 below carries the same summary label but forwards ADD_DIMLA1, so
                ' only the command names tell the two apart.
                Tools.SendCommand("ADD_DIML1")

            Catch ex As Autodesk.AutoCAD.Runtime.Exception
                Message.ErrMessage(ex, "ADDS_DIML1 コマンドでエラー")
            Catch ex As System.Exception
                Message.ErrMessage("ADDS_DIML1 コマンドでエラー")
            End Try
        End Sub

        ''' <summary>
        ''' [ADDS]-[共通ツールバー]-[オブジェクト表示ツールバー]-[寸法線長作成]
        ''' </summary>
        ''' <remarks></remarks>
        <Autodesk.AutoCAD.Runtime.CommandMethod("Adds", "ADDS_DIMLA1", CommandFlags.Modal)> _
        Public Sub ADDS_DIMLA1()
            Try
                If ProtectCheck() = False Then Exit Sub
                Tools.SendCommand("ADD_DIMLA1")

            Catch ex As Autodesk.AutoCAD.Runtime.Exception
                Message.ErrMessage(ex, "ADDS_DIMLA1 コマンドでエラー")
            Catch ex As System.Exception
                Message.ErrMessage("ADDS_DIMLA1 コマンドでエラー")
            End Try
        End Sub

        ''' <summary>
        ''' [ADDS]-[共通ツールバー]-[オブジェクト表示ツールバー]-[寸法フォント設定]
        ''' </summary>
        ''' <remarks></remarks>
        <Autodesk.AutoCAD.Runtime.CommandMethod("Adds", "ADDS_DIMLF", CommandFlags.Modal)> _
        Public Sub ADDS_DIMLF()
            Try
                If ProtectCheck() = False Then Exit Sub
                Tools.SendCommand("ADD_DIMLF")

            Catch ex As Autodesk.AutoCAD.Runtime.Exception
                Message.ErrMessage(ex, "ADDS_DIMLF コマンドでエラー")
            Catch ex As System.Exception
                Message.ErrMessage("ADDS_DIMLF コマンドでエラー")
            End Try
        End Sub

        ''' <summary>
        ''' [ADDS]-[共通ツールバー]-[オブジェクト表示ツールバー]-[隣接と長さ作成]
        ''' </summary>
        ''' <remarks></remarks>
        <Autodesk.AutoCAD.Runtime.CommandMethod("Adds", "ADDS_DIMRG", CommandFlags.Modal)> _
        Public Sub ADDS_DIMRG()
            Try
                If ProtectCheck() = False Then Exit Sub
                Tools.SendCommand("ADD_DIMRG")

            Catch ex As Autodesk.AutoCAD.Runtime.Exception
                Message.ErrMessage(ex, "ADDS_DIMRG コマンドでエラー")
            Catch ex As System.Exception
                Message.ErrMessage("ADDS_DIMRG コマンドでエラー")
            End Try
        End Sub

        ''' <summary>
        ''' [ADDS]-[共通ツールバー]-[オブジェクト表示ツールバー]-[寸法作成]
        ''' </summary>
        ''' <remarks></remarks>
        <Autodesk.AutoCAD.Runtime.CommandMethod("Adds", "ADDS_DIMT", CommandFlags.Modal)> _
        Public Sub ADDS_DIMT()
            Try
                If ProtectCheck() = False Then Exit Sub
                Tools.SendCommand("ADD_DIMT")

            Catch ex As Autodesk.AutoCAD.Runtime.Exception
                Message.ErrMessage(ex, "ADDS_DIMT コマンドでエラー")
            Catch ex As System.Exception
                Message.ErrMessage("ADDS_DIMT コマンドでエラー")
            End Try
        End Sub

        ''' <summary>
        ''' [ADDS]-[共通ツールバー]-[オブジェクト表示ツールバー]-[属性連番入力]
        ''' </summary>
        ''' <remarks></remarks>
        <Autodesk.AutoCAD.Runtime.CommandMethod("Adds", "ADDS_DIMTA", CommandFlags.Modal)> _
        Public Sub ADDS_DIMTA()
            Try
                If ProtectCheck() = False Then Exit Sub
                Tools.SendCommand("ADD_DIMTA")

            Catch ex As Autodesk.AutoCAD.Runtime.Exception
                Message.ErrMessage(ex, "ADDS_DIMTA コマンドでエラー")
            Catch ex As System.Exception
                Message.ErrMessage("ADDS_DIMTA コマンドでエラー")
            End Try
        End Sub

        ''' <summary>
        ''' [ADDS]-[共通ツールバー]-[オブジェクト表示ツールバー]-[寸法作成(2区間)]
        ''' </summary>
        ''' <remarks></remarks>
        <Autodesk.AutoCAD.Runtime.CommandMethod("Adds", "ADDS_DIMTA2", CommandFlags.Modal)> _
        Public Sub ADDS_DIMTA2()
            Try
                If ProtectCheck() = False Then Exit Sub
                Tools.SendCommand("ADD_DIMTA2")

            Catch ex As Autodesk.AutoCAD.Runtime.Exception
                Message.ErrMessage(ex, "ADDS_DIMTA2 コマンドでエラー")
            Catch ex As System.Exception
                Message.ErrMessage("ADDS_DIMTA2 コマンドでエラー")
            End Try
        End Sub

        ''' <summary>
        ''' [ADDS]-[共通ツールバー]-[オブジェクト表示ツールバー]-[全寸法(寸法記入文字)]
        ''' </summary>
        ''' <remarks></remarks>
        <Autodesk.AutoCAD.Runtime.CommandMethod("Adds", "ADDS_DIMTOTAL", CommandFlags.Modal)> _
        Public Sub ADDS_DIMTOTAL()
            Try
                If ProtectCheck() = False Then Exit Sub
                Tools.SendCommand("ADD_DIMTOTAL")

            Catch ex As Autodesk.AutoCAD.Runtime.Exception
                Message.ErrMessage(ex, "ADDS_DIMTOTAL コマンドでエラー")
            Catch ex As System.Exception
                Message.ErrMessage("ADDS_DIMTOTAL コマンドでエラー")
            End Try
        End Sub

        ''' <summary>
        ''' [ADDS]-[共通ツールバー]-[オブジェクト表示ツールバー]-[寸法種別追加]
        ''' </summary>
        ''' <remarks></remarks>
        <Autodesk.AutoCAD.Runtime.CommandMethod("Adds", "ADDS_DIMUP", CommandFlags.Modal)> _
        Public Sub ADDS_DIMUP()
            Try
                If ProtectCheck() = False Then Exit Sub
                ' The DIMUP group forwards ADD_DIMUP here and ADD_DIMUPLF and ADD_DIMUPRG in the
                ' next two commands; those two share one summary label.
                Tools.SendCommand("ADD_DIMUP")

            Catch ex As Autodesk.AutoCAD.Runtime.Exception
                Message.ErrMessage(ex, "ADDS_DIMUP コマンドでエラー")
            Catch ex As System.Exception
                Message.ErrMessage("ADDS_DIMUP コマンドでエラー")
            End Try
        End Sub

        ''' <summary>
        ''' [ADDS]-[共通ツールバー]-[オブジェクト表示ツールバー]-[寸法種別追加(2区間)]
        ''' </summary>
        ''' <remarks></remarks>
        <Autodesk.AutoCAD.Runtime.CommandMethod("Adds", "ADDS_DIMUPLF", CommandFlags.Modal)> _
        Public Sub ADDS_DIMUPLF()
            Try
                If ProtectCheck() = False Then Exit Sub
                Tools.SendCommand("ADD_DIMUPLF")

            Catch ex As Autodesk.AutoCAD.Runtime.Exception
                Message.ErrMessage(ex, "ADDS_DIMUPLF コマンドでエラー")
            Catch ex As System.Exception
                Message.ErrMessage("ADDS_DIMUPLF コマンドでエラー")
            End Try
        End Sub

        ''' <summary>
        ''' [ADDS]-[共通ツールバー]-[オブジェクト表示ツールバー]-[寸法種別追加(2区間)]
        ''' </summary>
        ''' <remarks></remarks>
        <Autodesk.AutoCAD.Runtime.CommandMethod("Adds", "ADDS_DIMUPRG", CommandFlags.Modal)> _
        Public Sub ADDS_DIMUPRG()
            Try
                If ProtectCheck() = False Then Exit Sub
                Tools.SendCommand("ADD_DIMUPRG")

            Catch ex As Autodesk.AutoCAD.Runtime.Exception
                Message.ErrMessage(ex, "ADDS_DIMUPRG コマンドでエラー")
            Catch ex As System.Exception
                Message.ErrMessage("ADDS_DIMUPRG コマンドでエラー")
            End Try
        End Sub

        ''' <summary>
        ''' [ADDS]-[共通ツールバー]-[オブジェクト表示ツールバー]-[文字寸法作成]
        ''' </summary>
        ''' <remarks></remarks>
        <Autodesk.AutoCAD.Runtime.CommandMethod("Adds", "ADDS_DITXT", CommandFlags.Modal)> _
        Public Sub ADDS_DITXT()
            Try
                If ProtectCheck() = False Then Exit Sub
                Tools.SendCommand("ADD_DITXT")

            Catch ex As Autodesk.AutoCAD.Runtime.Exception
                Message.ErrMessage(ex, "ADDS_DITXT コマンドでエラー")
            Catch ex As System.Exception
                Message.ErrMessage("ADDS_DITXT コマンドでエラー")
            End Try
        End Sub


        ''' <summary>
        ''' [ADDS]-[共通ツールバー]-[オブジェクト表示ツールバー]-[奥行き作成]
        ''' </summary>
        ''' <remarks></remarks>
        <Autodesk.AutoCAD.Runtime.CommandMethod("Adds", "ADDS_DO", CommandFlags.Modal)> _
        Public Sub ADDS_DO()
            Try
                If ProtectCheck() = False Then Exit Sub
                Tools.SendCommand("ADD_DO")

            Catch ex As Autodesk.AutoCAD.Runtime.Exception
                Message.ErrMessage(ex, "ADDS_DO コマンドでエラー")
            Catch ex As System.Exception
                Message.ErrMessage("ADDS_DO コマンドでエラー")
            End Try
        End Sub

        ''' <summary>
        ''' [ADDS]-[DXF保存]-[DXF出力(R12)]
        ''' </summary>
        ''' <remarks></remarks>
        <Autodesk.AutoCAD.Runtime.CommandMethod("Adds", "ADDS_DXF12", CommandFlags.Modal)> _
        Public Sub ADDS_DXF12()
            Try
                If ProtectCheck() = False Then Exit Sub
                ' The DXF output commands forward ADD_DXF12, ADD_DXF2000, ADD_DXF2004 and
                ' ADD_DXF2007. Each ADDS_ name maps to the ADD_ name with the same suffix, and no
                ' file handling happens in this class.
                Tools.SendCommand("ADD_DXF12")

            Catch ex As Autodesk.AutoCAD.Runtime.Exception
                Message.ErrMessage(ex, "ADDS_DXF12 コマンドでエラー")
            Catch ex As System.Exception
                Message.ErrMessage("ADDS_DXF12 コマンドでエラー")
            End Try
        End Sub

        ''' <summary>
        ''' [ADDS]-[DXF保存]-[DXF出力(200x)]
        ''' </summary>
        ''' <remarks></remarks>
        <Autodesk.AutoCAD.Runtime.CommandMethod("Adds", "ADDS_DXF2000", CommandFlags.Modal)> _
        Public Sub ADDS_DXF2000()
            Try
                If ProtectCheck() = False Then Exit Sub
                Tools.SendCommand("ADD_DXF2000")

            Catch ex As Autodesk.AutoCAD.Runtime.Exception
                Message.ErrMessage(ex, "ADDS_DXF2000 コマンドでエラー")
            Catch ex As System.Exception
                Message.ErrMessage("ADDS_DXF2000 コマンドでエラー")
            End Try
        End Sub

        ''' <summary>
        ''' [ADDS]-[DXF保存]-[DXF出力(200x)]
        ''' </summary>
        ''' <remarks></remarks>
        <Autodesk.AutoCAD.Runtime.CommandMethod("Adds", "ADDS_DXF2004", CommandFlags.Modal)> _
        Public Sub ADDS_DXF2004()
            Try
                If ProtectCheck() = False Then Exit Sub
                Tools.SendCommand("ADD_DXF2004")

            Catch ex As Autodesk.AutoCAD.Runtime.Exception
                Message.ErrMessage(ex, "ADDS_DXF2004 コマンドでエラー")
            Catch ex As System.Exception
                Message.ErrMessage("ADDS_DXF2004 コマンドでエラー")
            End Try
        End Sub

        ''' <summary>
        ''' [ADDS]-[DXF出力(200x)]
        ''' </summary>
        ''' <remarks></remarks>
        <Autodesk.AutoCAD.Runtime.CommandMethod("Adds", "ADDS_DXF2007", CommandFlags.Modal)> _
        Public Sub ADDS_DXF2007()
            Try
                If ProtectCheck() = False Then Exit Sub
                Tools.SendCommand("ADD_DXF2007")

            Catch ex As Autodesk.AutoCAD.Runtime.Exception
                Message.ErrMessage(ex, "ADDS_DXF2007 コマンドでエラー")
            Catch ex As System.Exception
                Message.ErrMessage("ADDS_DXF2007 コマンドでエラー")
            End Try
        End Sub

        ''' <summary>
        ''' [ADDS]-[共通ツールバー]-[オブジェクト表示ツールバー]-[図形オブジェクト編集]
        ''' </summary>
        ''' <remarks></remarks>
        <Autodesk.AutoCAD.Runtime.CommandMethod("Adds", "ADDS_EDIT", CommandFlags.Modal)> _
        Public Sub ADDS_EDIT()
            Try
                If ProtectCheck() = False Then Exit Sub
                Tools.SendCommand("ADD_EDIT")

            Catch ex As Autodesk.AutoCAD.Runtime.Exception
                Message.ErrMessage(ex, "ADDS_EDIT コマンドでエラー")
            Catch ex As System.Exception
                Message.ErrMessage("ADDS_EDIT コマンドでエラー")
            End Try
        End Sub

        ''' <summary>
        ''' [ADDS]-[共通ツールバー]-[オブジェクト表示ツールバー]-[寸法一括分解]
        ''' </summary>
        ''' <remarks></remarks>
        <Autodesk.AutoCAD.Runtime.CommandMethod("Adds", "ADDS_EXPDIM", CommandFlags.Modal)> _
        Public Sub ADDS_EXPDIM()
            Try
                If ProtectCheck() = False Then Exit Sub
                Tools.SendCommand("ADD_EXPDIM")

            Catch ex As Autodesk.AutoCAD.Runtime.Exception
                Message.ErrMessage(ex, "ADDS_EXPDIM コマンドでエラー")
            Catch ex As System.Exception
                Message.ErrMessage("ADDS_EXPDIM コマンドでエラー")
            End Try
        End Sub

        ''' <summary>
        ''' [ADDS]-[共通ツールバー]-[オブジェクト表示ツールバー]-[通りなど連動連動文字分解]
        ''' </summary>
        ''' <remarks></remarks>
        <Autodesk.AutoCAD.Runtime.CommandMethod("Adds", "ADDS_EXPLEADER", CommandFlags.Modal)> _
        Public Sub ADDS_EXPLEADER()
            Try
                If ProtectCheck() = False Then Exit Sub
                Tools.SendCommand("ADD_EXPLEADER")

            Catch ex As Autodesk.AutoCAD.Runtime.Exception
                Message.ErrMessage(ex, "ADDS_EXPLEADERコマンドでエラー")
            Catch ex As System.Exception
                Message.ErrMessage("ADDS_EXPLEADER コマンドでエラー")
            End Try
        End Sub

        ''' <summary>
        ''' [ADDS]-[共通ツールバー]-[オブジェクト表示ツールバー]-[ハッチングパターン分解]
        ''' </summary>
        ''' <remarks></remarks>
        <Autodesk.AutoCAD.Runtime.CommandMethod("Adds", "ADDS_EXPHATCH", CommandFlags.Modal)> _
        Public Sub ADDS_EXPHATCH()
            Try
                If ProtectCheck() = False Then Exit Sub
                Tools.SendCommand("ADD_EXPHATCH")

            Catch ex As Autodesk.AutoCAD.Runtime.Exception
                Message.ErrMessage(ex, "ADDS_EXPHATCH コマンドでエラー")
            Catch ex As System.Exception
                Message.ErrMessage("ADDS_EXPHATCH コマンドでエラー")
            End Try
        End Sub

        ''' <summary>
        ''' [ADDS]-[共通ツールバー]-[オブジェクト表示ツールバー]-[文字分解]
        ''' </summary>
        ''' <remarks></remarks>
        <Autodesk.AutoCAD.Runtime.CommandMethod("Adds", "ADDS_EXPMTEXT", CommandFlags.Modal)> _
        Public Sub ADDS_EXPMTEXT()
            Try
                If ProtectCheck() = False Then Exit Sub
                Tools.SendCommand("ADD_EXPMTEXT")

            Catch ex As Autodesk.AutoCAD.Runtime.Exception
                Message.ErrMessage(ex, "ADDS_EXPMTEXT コマンドでエラー")
            Catch ex As System.Exception
                Message.ErrMessage("ADDS_EXPMTEXT コマンドでエラー")
            End Try
        End Sub

        ''' <summary>
        ''' [ADDS]-[共通ツールバー]-[オブジェクト表示ツールバー]-[矢印作成]
        ''' </summary>
        ''' <remarks></remarks>
        <Autodesk.AutoCAD.Runtime.CommandMethod("Adds", "ADDS_GROUPUN", CommandFlags.Modal)> _
        Public Sub ADDS_GROUPUN()
            Try
                If ProtectCheck() = False Then Exit Sub
                ' Carries the same summary label as ADDS_ARROW but forwards ADD_GROUPUN, a
                ' different command.
                Tools.SendCommand("ADD_GROUPUN")

            Catch ex As Autodesk.AutoCAD.Runtime.Exception
                Message.ErrMessage(ex, "ADDS_GROUPUN コマンドでエラー")
            Catch ex As System.Exception
                Message.ErrMessage("ADDS_GROUPUN コマンドでエラー")
            End Try
        End Sub

        ''' <summary>
        ''' [ADDS]-[共通ツールバー]-[オブジェクト表示ツールバー]-[半断]
        ''' </summary>
        ''' <remarks></remarks>
        <Autodesk.AutoCAD.Runtime.CommandMethod("Adds", "ADDS_HADAN", CommandFlags.Modal)> _
        Public Sub ADDS_HADAN()
            Try
                If ProtectCheck() = False Then Exit Sub
                Tools.SendCommand("ADD_HADAN")

            Catch ex As Autodesk.AutoCAD.Runtime.Exception
                Message.ErrMessage(ex, "ADDS_HADAN コマンドでエラー")
            Catch ex As System.Exception
                Message.ErrMessage("ADDS_HADAN コマンドでエラー")
            End Try
        End Sub

        ''' <summary>
        ''' [ADDS]-[共通ツールバー]-[オブジェクト表示ツールバー]-[外周寸法]
        ''' </summary>
        ''' <remarks></remarks>
        <Autodesk.AutoCAD.Runtime.CommandMethod("Adds", "ADDS_HATCHLTXT", CommandFlags.Modal)> _
        Public Sub ADDS_HATCHLTXT()
            Try
                If ProtectCheck() = False Then Exit Sub
                ' Command names are not case-sensitive on the command line, so the lower-case
                ' name reaches the same command.
                Tools.SendCommand("add_hatchltxt")

            Catch ex As Autodesk.AutoCAD.Runtime.Exception
                Message.ErrMessage(ex, "ADDS_HATCHLTXT コマンドでエラー")
            Catch ex As System.Exception
                Message.ErrMessage("ADDS_HATCHLTXT コマンドでエラー")
            End Try
        End Sub

        ''' <summary>
        ''' [ADDS]-[共通ツールバー]-[オブジェクト表示ツールバー]-[ラインリーダー(寸法内)]
        ''' </summary>
        ''' <remarks></remarks>
        <Autodesk.AutoCAD.Runtime.CommandMethod("Adds", "ADDS_LEADER", CommandFlags.Modal)> _
        Public Sub ADDS_LEADER()
            Try
                If ProtectCheck() = False Then Exit Sub
                ' ADDS_LEADER0 below forwards ADD_LEADER0; the summaries distinguish the two only
                ' by the text in brackets.
                Tools.SendCommand("ADD_LEADER")

            Catch ex As Autodesk.AutoCAD.Runtime.Exception
                Message.ErrMessage(ex, "ADDS_LEADER コマンドでエラー")
            Catch ex As System.Exception
                Message.ErrMessage("ADDS_LEADER コマンドでエラー")
            End Try
        End Sub

        ''' <summary>
        ''' [ADDS]-[共通ツールバー]-[オブジェクト表示ツールバー]-[ラインリーダー(寸法外)]
        ''' </summary>
        ''' <remarks></remarks>
        <Autodesk.AutoCAD.Runtime.CommandMethod("Adds", "ADDS_LEADER0", CommandFlags.Modal)> _
        Public Sub ADDS_LEADER0()
            Try
                If ProtectCheck() = False Then Exit Sub
                Tools.SendCommand("ADD_LEADER0")

            Catch ex As Autodesk.AutoCAD.Runtime.Exception
                Message.ErrMessage(ex, "ADDS_LEADER0 コマンドでエラー")
            Catch ex As System.Exception
                Message.ErrMessage("ADDS_LEADER0 コマンドでエラー")
            End Try
        End Sub

        ''' <summary>
        ''' [ADDS]-[共通ツールバー]-[オブジェクト表示ツールバー]-[ラインリーダー分解]
        ''' </summary>
        ''' <remarks></remarks>
        <Autodesk.AutoCAD.Runtime.CommandMethod("Adds", "ADDS_LEADEREXPLD", CommandFlags.Modal)> _
        Public Sub ADDS_LEADEREXPLD()
            Try
                If ProtectCheck() = False Then Exit Sub
                Tools.SendCommand("ADD_LEADEREXPLD")

            Catch ex As Autodesk.AutoCAD.Runtime.Exception
                Message.ErrMessage(ex, "ADDS_LEADEREXPLD コマンドでエラー")
            Catch ex As System.Exception
                Message.ErrMessage("ADDS_LEADEREXPLD コマンドでエラー")
            End Try
        End Sub

        ''' <summary>
        ''' [ADDS]-[共通ツールバー]-[オブジェクト表示ツールバー]-[レベル作成]
        ''' </summary>
        ''' <remarks></remarks>
        <Autodesk.AutoCAD.Runtime.CommandMethod("Adds", "ADDS_LEVEL", CommandFlags.Modal)> _
        Public Sub ADDS_LEVEL()
            Try
                If ProtectCheck() = False Then Exit Sub
                Tools.SendCommand("ADD_LEVEL")

            Catch ex As Autodesk.AutoCAD.Runtime.Exception
                Message.ErrMessage(ex, "ADDS_LEVEL コマンドでエラー")
            Catch ex As System.Exception
                Message.ErrMessage("ADDS_LEVEL コマンドでエラー")
            End Try
        End Sub

        ''' <summary>
        ''' [ADDS]-[共通ツールバー]-[オブジェクト表示ツールバー]-[ホールFLG1]
        ''' </summary>
        ''' <remarks></remarks>
        <Autodesk.AutoCAD.Runtime.CommandMethod("Adds", "ADDS_LHOLE", CommandFlags.Modal)> _
        Public Sub ADDS_LHOLE()
            Try
                If ProtectCheck() = False Then Exit Sub
                ' The LHOLE trio forwards ADD_LHOLE, ADD_LHOLE2 and ADD_LHOLEC, one per command,
                ' with the suffix unchanged.
                Tools.SendCommand("ADD_LHOLE")

            Catch ex As Autodesk.AutoCAD.Runtime.Exception
                Message.ErrMessage(ex, "ADDS_LHOLE コマンドでエラー")
            Catch ex As System.Exception
                Message.ErrMessage("ADDS_LHOLE コマンドでエラー")
            End Try
        End Sub

        ''' <summary>
        ''' [ADDS]-[共通ツールバー]-[オブジェクト表示ツールバー]-[ホールFLG2]
        ''' </summary>
        ''' <remarks></remarks>
        <Autodesk.AutoCAD.Runtime.CommandMethod("Adds", "ADDS_LHOLE2", CommandFlags.Modal)> _
        Public Sub ADDS_LHOLE2()
            Try
                If ProtectCheck() = False Then Exit Sub
                Tools.SendCommand("ADD_LHOLE2")

            Catch ex As Autodesk.AutoCAD.Runtime.Exception
                Message.ErrMessage(ex, "ADDS_LHOLE2 コマンドでエラー")
            Catch ex As System.Exception
                Message.ErrMessage("ADDS_LHOLE2 コマンドでエラー")
            End Try
        End Sub

        ''' <summary>
        ''' [ADDS]-[共通ツールバー]-[オブジェクト表示ツールバー]-[ホールFLG変更]
        ''' </summary>
        ''' <remarks></remarks>
        <Autodesk.AutoCAD.Runtime.CommandMethod("Adds", "ADDS_LHOLEC", CommandFlags.Modal)> _
        Public Sub ADDS_LHOLEC()
            Try
                If ProtectCheck() = False Then Exit Sub
                Tools.SendCommand("ADD_LHOLEC")

            Catch ex As Autodesk.AutoCAD.Runtime.Exception
                Message.ErrMessage(ex, "ADDS_LHOLEC コマンドでエラー")
            Catch ex As System.Exception
                Message.ErrMessage("ADDS_LHOLEC コマンドでエラー")
            End Try
        End Sub

        ''' <summary>
        ''' [ADDS]-[共通ツールバー]-[オブジェクト表示ツールバー]-[直線作成]
        ''' </summary>
        ''' <remarks></remarks>
        <Autodesk.AutoCAD.Runtime.CommandMethod("Adds", "ADDS_LINE", CommandFlags.Modal)> _
        Public Sub ADDS_LINE()
            Try
                If ProtectCheck() = False Then Exit Sub
                Tools.SendCommand("ADD_LINE")

            Catch ex As Autodesk.AutoCAD.Runtime.Exception
                Message.ErrMessage(ex, "ADDS_LINE コマンドでエラー")
            Catch ex As System.Exception
                Message.ErrMessage("ADDS_LINE コマンドでエラー")
            End Try
        End Sub

        ''' <summary>
        ''' [ADDS]-[共通ツールバー]-[オブジェクト表示ツールバー]-[通り符号追加]
        ''' </summary>
        ''' <remarks></remarks>
        <Autodesk.AutoCAD.Runtime.CommandMethod("Adds", "ADDS_LILTXT", CommandFlags.Modal)> _
        Public Sub ADDS_LILTXT()
            Try
                If ProtectCheck() = False Then Exit Sub
                ' ADDS_LITXT below forwards ADD_LITXT; this command forwards ADD_LILTXT, which
                ' differs by one letter.
                Tools.SendCommand("ADD_LILTXT")

            Catch ex As Autodesk.AutoCAD.Runtime.Exception
                Message.ErrMessage(ex, "ADDS_LILTXT コマンドでエラー")
            Catch ex As System.Exception
                Message.ErrMessage("ADDS_LILTXT コマンドでエラー")
            End Try
        End Sub

        ''' <summary>
        ''' [ADDS]-[共通ツールバー]-[オブジェクト表示ツールバー]-[通り符号作成]
        ''' </summary>
        ''' <remarks></remarks>
        <Autodesk.AutoCAD.Runtime.CommandMethod("Adds", "ADDS_LITXT", CommandFlags.Modal)> _
        Public Sub ADDS_LITXT()
            Try
                If ProtectCheck() = False Then Exit Sub
                Tools.SendCommand("ADD_LITXT")

            Catch ex As Autodesk.AutoCAD.Runtime.Exception
                Message.ErrMessage(ex, "ADDS_LITXT コマンドでエラー")
            Catch ex As System.Exception
                Message.ErrMessage("ADDS_LITXT コマンドでエラー")
            End Try
        End Sub

        ''' <summary>
        ''' [ADDS]-[共通ツールバー]-[オブジェクト表示ツールバー]-[パイプカット]
        ''' </summary>
        ''' <remarks></remarks>
        <Autodesk.AutoCAD.Runtime.CommandMethod("Adds", "ADDS_PCUT", CommandFlags.Modal)> _
        Public Sub ADDS_PCUT()
            Try
                If ProtectCheck() = False Then Exit Sub
                Tools.SendCommand("ADD_PCUT")

            Catch ex As Autodesk.AutoCAD.Runtime.Exception
                Message.ErrMessage(ex, "ADDS_PCUT コマンドでエラー")
            Catch ex As System.Exception
                Message.ErrMessage("ADDS_PCUT コマンドでエラー")
            End Try
        End Sub

        ''' <summary>
        ''' [ADDS]-[共通ツールバー]-[オブジェクト表示ツールバー]-[ペリメータセンターライン転換]
        ''' </summary>
        ''' <remarks></remarks>
        <Autodesk.AutoCAD.Runtime.CommandMethod("Adds", "ADDS_PERLINES", CommandFlags.Modal)> _
        Public Sub ADDS_PERLINES()
            Try
                If ProtectCheck() = False Then Exit Sub
                Tools.SendCommand("ADD_PERLINES")

            Catch ex As Autodesk.AutoCAD.Runtime.Exception
                Message.ErrMessage(ex, "ADDS_PERLINES コマンドでエラー")
            Catch ex As System.Exception
                Message.ErrMessage("ADDS_PERLINES コマンドでエラー")
            End Try
        End Sub

        ''' <summary>
        ''' [ADDS]-[共通ツールバー]-[オブジェクト表示ツールバー]-[文字間寸法作成]
        ''' </summary>
        ''' <remarks></remarks>
        <Autodesk.AutoCAD.Runtime.CommandMethod("Adds", "ADDS_PLLTXT", CommandFlags.Modal)> _
        Public Sub ADDS_PLLTXT()
            Try
                If ProtectCheck() = False Then Exit Sub
                Tools.SendCommand("ADD_PLLTXT")

            Catch ex As Autodesk.AutoCAD.Runtime.Exception
                Message.ErrMessage(ex, "ADDS_PLLTXT コマンドでエラー")
            Catch ex As System.Exception
                Message.ErrMessage("ADDS_PLLTXT コマンドでエラー")
            End Try
        End Sub

        ''' <summary>
        ''' [ADDS]-[共通ツールバー]-[オブジェクト表示ツールバー]-[互いの位置関係を示す寸法作成]
        ''' </summary>
        ''' <remarks></remarks>
        <Autodesk.AutoCAD.Runtime.CommandMethod("Adds", "ADDS_PLTXT", CommandFlags.Modal)> _
        Public Sub ADDS_PLTXT()
            Try
                If ProtectCheck() = False Then Exit Sub
                Tools.SendCommand("ADD_PLTXT")

            Catch ex As Autodesk.AutoCAD.Runtime.Exception
                Message.ErrMessage(ex, "ADDS_PLTXT コマンドでエラー")
            Catch ex As System.Exception
                Message.ErrMessage("ADDS_PLTXT コマンドでエラー")
            End Try
        End Sub

        ''' <summary>
        ''' [ADDS]-[共通ツールバー]-[オブジェクト表示ツールバー]-[寸法操作(スペース増減)]
        ''' </summary>
        ''' <remarks></remarks>
        <Autodesk.AutoCAD.Runtime.CommandMethod("Adds", "ADDS_QDIMH", CommandFlags.Modal)> _
        Public Sub ADDS_QDIMH()
            Try
                If ProtectCheck() = False Then Exit Sub
                ' ADDS_QDIMV below forwards ADD_QDIMV; the two command names differ only in their
                ' last letter.
                Tools.SendCommand("ADD_QDIMH")

            Catch ex As Autodesk.AutoCAD.Runtime.Exception
                Message.ErrMessage(ex, "ADDS_QDIMH コマンドでエラー")
            Catch ex As System.Exception
                Message.ErrMessage("ADDS_QDIMH コマンドでエラー")
            End Try
        End Sub

        ''' <summary>
        ''' [ADDS]-[共通ツールバー]-[オブジェクト表示ツールバー]-[寸法操作(終点移動)]
        ''' </summary>
        ''' <remarks></remarks>
        <Autodesk.AutoCAD.Runtime.CommandMethod("Adds", "ADDS_QDIMV", CommandFlags.Modal)> _
        Public Sub ADDS_QDIMV()
            Try
                If ProtectCheck() = False Then Exit Sub
                Tools.SendCommand("ADD_QDIMV")

            Catch ex As Autodesk.AutoCAD.Runtime.Exception
                Message.ErrMessage(ex, "ADDS_QDIMV コマンドでエラー")
            Catch ex As System.Exception
                Message.ErrMessage("ADDS_QDIMV コマンドでエラー")
            End Try
        End Sub

        ''' <summary>
        ''' [ADDS]-[共通ツールバー]-[オブジェクト表示ツールバー]-[引出線作成]
        ''' </summary>
        ''' <remarks></remarks>
        <Autodesk.AutoCAD.Runtime.CommandMethod("Adds", "ADDS_QLEADER", CommandFlags.Modal)> _
        Public Sub ADDS_QLEADER()
            Try
                If ProtectCheck() = False Then Exit Sub
                Tools.SendCommand("ADD_QLEADER")

            Catch ex As Autodesk.AutoCAD.Runtime.Exception
                Message.ErrMessage(ex, "ADDS_QLEADER コマンドでエラー")
            Catch ex As System.Exception
                Message.ErrMessage("ADDS_QLEADER コマンドでエラー")
            End Try
        End Sub

        ''' <summary>
        ''' [ADDS]-[DWG保存]-[DWG出力(R14)]
        ''' </summary>
        ''' <remarks></remarks>
        <Autodesk.AutoCAD.Runtime.CommandMethod("Adds", "ADDS_SAVE14", CommandFlags.Modal)> _
        Public Sub ADDS_SAVE14()
            Try
                If ProtectCheck() = False Then Exit Sub
                ' The DWG output commands forward ADD_SAVE14, ADD_SAVE2000 and ADD_SAVE2004. This
                ' class does no saving itself.
                Tools.SendCommand("ADD_SAVE14")

            Catch ex As Autodesk.AutoCAD.Runtime.Exception
                Message.ErrMessage(ex, "ADDS_SAVE14 コマンドでエラー")
            Catch ex As System.Exception
                Message.ErrMessage("ADDS_SAVE14 コマンドでエラー")
            End Try
        End Sub

        ''' <summary>
        ''' [ADDS]-[DWG保存]-[DWG出力(2000)]
        ''' </summary>
        ''' <remarks></remarks>
        <Autodesk.AutoCAD.Runtime.CommandMethod("Adds", "ADDS_SAVE2000", CommandFlags.Modal)> _
        Public Sub ADDS_SAVE2000()
            Try
                If ProtectCheck() = False Then Exit Sub
                Tools.SendCommand("ADD_SAVE2000")

            Catch ex As Autodesk.AutoCAD.Runtime.Exception
                Message.ErrMessage(ex, "ADDS_SAVE2000 コマンドでエラー")
            Catch ex As System.Exception
                Message.ErrMessage("ADDS_SAVE2000 コマンドでエラー")
            End Try
        End Sub

        ''' <summary>
        ''' [ADDS]-[DWG保存]-[DWG出力(2004)]
        ''' </summary>
        ''' <remarks></remarks>
        <Autodesk.AutoCAD.Runtime.CommandMethod("Adds", "ADDS_SAVE2004", CommandFlags.Modal)> _
        Public Sub ADDS_SAVE2004()
            Try
                If ProtectCheck() = False Then Exit Sub
                Tools.SendCommand("ADD_SAVE2004")

            Catch ex As Autodesk.AutoCAD.Runtime.Exception
                Message.ErrMessage(ex, "ADDS_SAVE2004 コマンドでエラー")
            Catch ex As System.Exception
                Message.ErrMessage("ADDS_SAVE2004 コマンドでエラー")
            End Try
        End Sub

        ''' <summary>
        ''' [ADDS]-[共通ツールバー]-[オブジェクト表示ツールバー]-[部断面連動作成]
        ''' </summary>
        ''' <remarks></remarks>
        <Autodesk.AutoCAD.Runtime.CommandMethod("Adds", "ADDS_SECTION", CommandFlags.Modal)> _
        Public Sub ADDS_SECTION()
            Try
                If ProtectCheck() = False Then Exit Sub
                Tools.SendCommand("ADD_SECTION")

            Catch ex As Autodesk.AutoCAD.Runtime.Exception
                Message.ErrMessage(ex, "ADDS_SECTION コマンドでエラー")
            Catch ex As System.Exception
                Message.ErrMessage("ADDS_SECTION コマンドでエラー")
            End Try
        End Sub

        ''' <summary>
        ''' [ADDS]-[共通ツールバー]-[オブジェクト作成ツールバー]-[タイトルスタンプ作成]
        ''' </summary>
        ''' <remarks></remarks>
        <Autodesk.AutoCAD.Runtime.CommandMethod("Adds", "ADDS_STAMP1", CommandFlags.Modal)> _
        Public Sub ADDS_STAMP1()
            Try
                If ProtectCheck() = False Then Exit Sub
                Using Fm As New FrmStamp
                    ' The three FrmStamp commands differ only in which option is set before the
                    ' dialog opens: TypeDrawing here, TypeKentiku in ADDS_STAMP2, and TypeUser in
                    ' ADDS_STAMP3. Setting Checked before ShowModalDialog makes that option the
                    ' first choice the user sees.
                    Fm.TypeDrawing.Checked = True
                    Autodesk.AutoCAD.ApplicationServices.Application.ShowModalDialog(Fm)
                End Using

            Catch ex As Autodesk.AutoCAD.Runtime.Exception
                Message.ErrMessage(ex, "ADDS_STAMP1 コマンドでエラー")
            Catch ex As System.Exception
                Message.ErrMessage("ADDS_STAMP1 コマンドでエラー")
            End Try
        End Sub

        ''' <summary>
        ''' [ADDS]-[図面作成ツールバー]-[スタンプ作成]
        ''' </summary>
        ''' <remarks></remarks>
        <Autodesk.AutoCAD.Runtime.CommandMethod("Adds", "ADDS_STAMP2", CommandFlags.Modal)> _
        Public Sub ADDS_STAMP2()
            Try
                If ProtectCheck() = False Then Exit Sub
                Using Fm As New FrmStamp
                    ' Same FrmStamp dialog as ADDS_STAMP1, but TypeKentiku is set before showing.
                    Fm.TypeKentiku.Checked = True
                    Autodesk.AutoCAD.ApplicationServices.Application.ShowModalDialog(Fm)
                End Using

            Catch ex As Autodesk.AutoCAD.Runtime.Exception
                Message.ErrMessage(ex, "ADDS_STAMP2 コマンドでエラー")
            Catch ex As System.Exception
                Message.ErrMessage("ADDS_STAMP2 コマンドでエラー")
            End Try
        End Sub

        ''' <summary>
        ''' [ADDS]-[共通ツールバー]-[オブジェクト作成ツールバー]-[スタンプ作成 WEB]
        ''' </summary>
        ''' <remarks></remarks>
        <Autodesk.AutoCAD.Runtime.CommandMethod("Adds", "ADDS_STAMP3", CommandFlags.Modal)> _
        Public Sub ADDS_STAMP3()
            Try
                If ProtectCheck() = False Then Exit Sub
                Using Fm As New FrmStamp
                    ' Same FrmStamp dialog, with TypeUser set before showing.
                    Fm.TypeUser.Checked = True
                    Autodesk.AutoCAD.ApplicationServices.Application.ShowModalDialog(Fm)
                End Using

            Catch ex As Autodesk.AutoCAD.Runtime.Exception
                Message.ErrMessage(ex, "ADDS_STAMP3 コマンドでエラー")
            Catch ex As System.Exception
                Message.ErrMessage("ADDS_STAMP3 コマンドでエラー")
            End Try
        End Sub

        ''' <summary>
        ''' [ADDS]-[共通ツールバー]-[オブジェクト作成ツールバー]-[スタンプ作成 WEB]
        ''' </summary>
        ''' <remarks></remarks>
        <Autodesk.AutoCAD.Runtime.CommandMethod("Adds", "ADDS_STAMPML", CommandFlags.Modal)> _
        Public Sub ADDS_STAMPML()
            Try
                If ProtectCheck() = False Then Exit Sub
                Using Fm As New FrmStampML
                    ' Uses the separate FrmStampML form, which also exposes a TypeUser option, set
                    ' here before showing.
                    Fm.TypeUser.Checked = True
                    Autodesk.AutoCAD.ApplicationServices.Application.ShowModalDialog(Fm)
                End Using

            Catch ex As Autodesk.AutoCAD.Runtime.Exception
                Message.ErrMessage(ex, "ADDS_STAMPML コマンドでエラー")
            Catch ex As System.Exception
                Message.ErrMessage("ADDS_STAMPML コマンドでエラー")
            End Try
        End Sub

        ''' <summary>
        ''' [ADDS]-[共通ツールバー]-[オブジェクト作成ツールバー]-[鋼材配置]-[アングル]
        ''' </summary>
        ''' <remarks></remarks>
        <Autodesk.AutoCAD.Runtime.CommandMethod("Adds", "ADDS_STLHA", CommandFlags.Modal)> _
        Public Sub ADDS_STLHA()
            Try
                If ProtectCheck() = False Then Exit Sub
                Using Fm As New FrmSteel
                    ' SelectTab(0) opens FrmSteel on its first tab, since tab indexes start at 0.
                    ' An index past the last tab throws ArgumentOutOfRangeException, which lands
                    ' in the System.Exception handler below.
                    Fm.TabControl1.SelectTab(0)
                    Autodesk.AutoCAD.ApplicationServices.Application.ShowModalDialog(Fm)
                End Using

            Catch ex As Autodesk.AutoCAD.Runtime.Exception
                Message.ErrMessage(ex, "ADDS_STLHA コマンドでエラー")
            Catch ex As System.Exception
                Message.ErrMessage("ADDS_STLHA コマンドでエラー")
            End Try
        End Sub

        ''' <summary>
        ''' [ADDS]-[共通ツールバー]-[オブジェクト作成ツールバー]-[鋼材配置]-[アングル-B]
        ''' </summary>
        ''' <remarks></remarks>
        <Autodesk.AutoCAD.Runtime.CommandMethod("Adds", "ADDS_STLHB", CommandFlags.Modal)> _
        Public Sub ADDS_STLHB()
            Try
                If ProtectCheck() = False Then Exit Sub
                Using Fm As New FrmSteel
                    Fm.TabControl1.SelectTab(0)
                    ' Same first tab as ADDS_STLHA, but the rotation box is pre-filled with the
                    ' text 90. The value is set as a string, so any conversion to a number happens
                    ' inside the form.
                    Fm.TextBoxRotate.Text = "90"
                    Autodesk.AutoCAD.ApplicationServices.Application.ShowModalDialog(Fm)
                End Using

            Catch ex As Autodesk.AutoCAD.Runtime.Exception
                Message.ErrMessage(ex, "ADDS_STLHB コマンドでエラー")
            Catch ex As System.Exception
                Message.ErrMessage("ADDS_STLHB コマンドでエラー")
            End Try
        End Sub

        ''' <summary>
        ''' [ADDS]-[共通ツールバー]-[オブジェクト作成ツールバー]-[鋼材配置]-[形鋼]
        ''' </summary>
        ''' <remarks></remarks>
        <Autodesk.AutoCAD.Runtime.CommandMethod("Adds", "ADDS_STLP", CommandFlags.Modal)> _
        Public Sub ADDS_STLP()
            Try
                If ProtectCheck() = False Then Exit Sub
                Using Fm As New FrmSteel
                    ' SelectTab(1) opens the second tab; otherwise this command matches
                    ' ADDS_STLHA, with no rotation preset.
                    Fm.TabControl1.SelectTab(1)
                    Autodesk.AutoCAD.ApplicationServices.Application.ShowModalDialog(Fm)
                End Using

            Catch ex As Autodesk.AutoCAD.Runtime.Exception
                Message.ErrMessage(ex, "ADDS_STLP コマンドでエラー")
            Catch ex As System.Exception
                Message.ErrMessage("ADDS_STLP コマンドでエラー")
            End Try
        End Sub

        ''' <summary>
        ''' [ADDS]-[共通ツールバー]-[オブジェクト作成ツールバー]-[建具配置]-[建具入力1]
        ''' </summary>
        ''' <remarks></remarks>
        <Autodesk.AutoCAD.Runtime.CommandMethod("Adds", "ADDS_TATEGU1", CommandFlags.Modal)> _
        Public Sub ADDS_TATEGU1()
            Try
                If ProtectCheck() = False Then Exit Sub
                ' The Tategu commands 1 to 10 forward Add_Tategu1 to Add_Tategu10, and the number
                ' in each ADDS_ name equals the number sent.
                Tools.SendCommand("Add_Tategu1")

            Catch ex As Autodesk.AutoCAD.Runtime.Exception
                Message.ErrMessage(ex, "ADDS_TATEGU1 コマンドでエラー")
            Catch ex As System.Exception
                Message.ErrMessage("ADDS_TATEGU1 コマンドでエラー")
            End Try
        End Sub

        ''' <summary>
        ''' [ADDS]-[共通ツールバー]-[オブジェクト作成ツールバー]-[建具配置]-[建具入力2]
        ''' </summary>
        ''' <remarks></remarks>
        <Autodesk.AutoCAD.Runtime.CommandMethod("Adds", "ADDS_TATEGU2", CommandFlags.Modal)> _
        Public Sub ADDS_TATEGU2()
            Try
                If ProtectCheck() = False Then Exit Sub
                Tools.SendCommand("Add_Tategu2")

            Catch ex As Autodesk.AutoCAD.Runtime.Exception
                Message.ErrMessage(ex, "ADDS_TATEGU2 コマンドでエラー")
            Catch ex As System.Exception
                Message.ErrMessage("ADDS_TATEGU2 コマンドでエラー")
            End Try
        End Sub

        ''' <summary>
        ''' [ADDS]-[共通ツールバー]-[オブジェクト作成ツールバー]-[建具配置]-[建具入力3]
        ''' </summary>
        ''' <remarks></remarks>
        <Autodesk.AutoCAD.Runtime.CommandMethod("Adds", "ADDS_TATEGU3", CommandFlags.Modal)> _
        Public Sub ADDS_TATEGU3()
            Try
                If ProtectCheck() = False Then Exit Sub
                Tools.SendCommand("Add_Tategu3")

            Catch ex As Autodesk.AutoCAD.Runtime.Exception
                Message.ErrMessage(ex, "ADDS_TATEGU3 コマンドでエラー")
            Catch ex As System.Exception
                Message.ErrMessage("ADDS_TATEGU3 コマンドでエラー")
            End Try
        End Sub

        ''' <summary>
        ''' [ADDS]-[共通ツールバー]-[オブジェクト作成ツールバー]-[建具配置]-[建具入力4]
        ''' </summary>
        ''' <remarks></remarks>
        <Autodesk.AutoCAD.Runtime.CommandMethod("Adds", "ADDS_TATEGU4", CommandFlags.Modal)> _
        Public Sub ADDS_TATEGU4()
            Try
                If ProtectCheck() = False Then Exit Sub
                Tools.SendCommand("Add_Tategu4")

            Catch ex As Autodesk.AutoCAD.Runtime.Exception
                Message.ErrMessage(ex, "ADDS_TATEGU4 コマンドでエラー")
            Catch ex As System.Exception
                Message.ErrMessage("ADDS_TATEGU4 コマンドでエラー")
            End Try
        End Sub

        ''' <summary>
        ''' [ADDS]-[共通ツールバー]-[オブジェクト作成ツールバー]-[建具配置]-[建具入力5]
        ''' </summary>
        ''' <remarks></remarks>
        <Autodesk.AutoCAD.Runtime.CommandMethod("Adds", "ADDS_TATEGU5", CommandFlags.Modal)> _
        Public Sub ADDS_TATEGU5()
            Try
                If ProtectCheck() = False Then Exit Sub
                Tools.SendCommand("Add_Tategu5")

            Catch ex As Autodesk.AutoCAD.Runtime.Exception
                Message.ErrMessage(ex, "ADDS_TATEGU5 コマンドでエラー")
            Catch ex As System.Exception
                Message.ErrMessage("ADDS_TATEGU5 コマンドでエラー")
            End Try
        End Sub

        ''' <summary>
        ''' [ADDS]-[共通ツールバー]-[オブジェクト作成ツールバー]-[建具配置]-[建具入力6]
        ''' </summary>
        ''' <remarks></remarks>
        <Autodesk.AutoCAD.Runtime.CommandMethod("Adds", "ADDS_TATEGU6", CommandFlags.Modal)> _
        Public Sub ADDS_TATEGU6()
            Try
                If ProtectCheck() = False Then Exit Sub
                Tools.SendCommand("Add_Tategu6")

            Catch ex As Autodesk.AutoCAD.Runtime.Exception
                Message.ErrMessage(ex, "ADDS_TATEGU6 コマンドでエラー")
            Catch ex As System.Exception
                Message.ErrMessage("ADDS_TATEGU6 コマンドでエラー")
            End Try
        End Sub

        ''' <summary>
        ''' [ADDS]-[共通ツールバー]-[オブジェクト作成ツールバー]-[建具配置]-[建具入力7]
        ''' </summary>
        ''' <remarks></remarks>
        <Autodesk.AutoCAD.Runtime.CommandMethod("Adds", "ADDS_TATEGU7", CommandFlags.Modal)> _
        Public Sub ADDS_TATEGU7()
            Try
                If ProtectCheck() = False Then Exit Sub
                Tools.SendCommand("Add_Tategu7")

            Catch ex As Autodesk.AutoCAD.Runtime.Exception
                Message.ErrMessage(ex, " ADDS_TATEGU7コマンドでエラー")
            Catch ex As System.Exception
                Message.ErrMessage(" ADDS_TATEGU7コマンドでエラー")
            End Try
        End Sub

        ''' <summary>
        ''' [ADDS]-[共通ツールバー]-[オブジェクト作成ツールバー]-[建具配置]-[建具入力8]
        ''' </summary>
        ''' <remarks></remarks>
        <Autodesk.AutoCAD.Runtime.CommandMethod("Adds", "ADDS_TATEGU8", CommandFlags.Modal)> _
        Public Sub ADDS_TATEGU8()
            Try
                If ProtectCheck() = False Then Exit Sub
                Tools.SendCommand("Add_Tategu8")

            Catch ex As Autodesk.AutoCAD.Runtime.Exception
                Message.ErrMessage(ex, "ADDS_TATEGU8 コマンドでエラー")
            Catch ex As System.Exception
                Message.ErrMessage("ADDS_TATEGU8 コマンドでエラー")
            End Try
        End Sub

        ''' <summary>
        ''' [ADDS]-[共通ツールバー]-[オブジェクト作成ツールバー]-[建具配置]-[建具入力9]
        ''' </summary>
        ''' <remarks></remarks>
        <Autodesk.AutoCAD.Runtime.CommandMethod("Adds", "ADDS_TATEGU9", CommandFlags.Modal)> _
        Public Sub ADDS_TATEGU9()
            Try
                If ProtectCheck() = False Then Exit Sub
                Tools.SendCommand("Add_Tategu9")

            Catch ex As Autodesk.AutoCAD.Runtime.Exception
                Message.ErrMessage(ex, "ADDS_TATEGU9 コマンドでエラー")
            Catch ex As System.Exception
                Message.ErrMessage("ADDS_TATEGU9 コマンドでエラー")
            End Try
        End Sub

        ''' <summary>
        ''' [ADDS]-[共通ツールバー]-[オブジェクト作成ツールバー]-[建具配置]-[建具入力10]
        ''' </summary>
        ''' <remarks></remarks>
        <Autodesk.AutoCAD.Runtime.CommandMethod("Adds", "ADDS_TATEGU10", CommandFlags.Modal)> _
        Public Sub ADDS_TATEGU10()
            Try
                If ProtectCheck() = False Then Exit Sub
                Tools.SendCommand("Add_Tategu10")

            Catch ex As Autodesk.AutoCAD.Runtime.Exception
                Message.ErrMessage(ex, "ADDS_TATEGU10 コマンドでエラー")
            Catch ex As System.Exception
                Message.ErrMessage("ADDS_TATEGU10 コマンドでエラー")
            End Try
        End Sub

        ''' <summary>
        ''' [ADDS]-[共通ツールバー]-[オブジェクト表示ツールバー]-[トリムと延長-]
        ''' </summary>
        ''' <remarks></remarks>
        <Autodesk.AutoCAD.Runtime.CommandMethod("Adds", "ADDS_TRMEXT", CommandFlags.Modal)> _
        Public Sub ADDS_TRMEXT()
            Try
                If ProtectCheck() = False Then Exit Sub
                Tools.SendCommand("ADD_TRMEXT")

            Catch ex As Autodesk.AutoCAD.Runtime.Exception
                Message.ErrMessage(ex, "ADDS_TRMEXT コマンドでエラー")
            Catch ex As System.Exception
                Message.ErrMessage("ADDS_TRMEXT コマンドでエラー")
            End Try
        End Sub

        ''' <summary>
        ''' [ADDS]-[共通ツールバー]-[オブジェクト作成ツールバー]-[ウインドウーップ1]
        ''' </summary>
        ''' <remarks></remarks>
        <Autodesk.AutoCAD.Runtime.CommandMethod("Adds", "ADDS_Window1", CommandFlags.Modal)> _
        Public Sub ADDS_Window1()
            Try
                If ProtectCheck() = False Then Exit Sub
                ' The window commands forward ADD_Window1, ADD_Window2 and ADD_WindowE, and the
                ' door commands forward ADD_Door and ADD_DoorE, each suffix unchanged.
                Tools.SendCommand("ADD_Window1")

            Catch ex As Autodesk.AutoCAD.Runtime.Exception
                Message.ErrMessage(ex, "ADDS_Window1 コマンドでエラー")
            Catch ex As System.Exception
                Message.ErrMessage("ADDS_Window1 コマンドでエラー")
            End Try
        End Sub

        ''' <summary>
        ''' [ADDS]-[共通ツールバー]-[オブジェクト作成ツールバー]-[ウインドウーップ2]
        ''' </summary>
        ''' <remarks></remarks>
        <Autodesk.AutoCAD.Runtime.CommandMethod("Adds", "ADDS_Window2", CommandFlags.Modal)> _
        Public Sub ADDS_Window2()
            Try
                If ProtectCheck() = False Then Exit Sub
                Tools.SendCommand("ADD_Window2")

            Catch ex As Autodesk.AutoCAD.Runtime.Exception
                Message.ErrMessage(ex, "ADDS_Window2 コマンドでエラー")
            Catch ex As System.Exception
                Message.ErrMessage("ADDS_Window2 コマンドでエラー")
            End Try
        End Sub

        ''' <summary>
        ''' [ADDS]-[共通ツールバー]-[オブジェクト作成ツールバー]-[ウインドウーップE]
        ''' </summary>
        ''' <remarks></remarks>
        <Autodesk.AutoCAD.Runtime.CommandMethod("Adds", "ADDS_WindowE", CommandFlags.Modal)> _
        Public Sub ADDS_WindowE()
            Try
                If ProtectCheck() = False Then Exit Sub
                Tools.SendCommand("ADD_WindowE")

            Catch ex As Autodesk.AutoCAD.Runtime.Exception
                Message.ErrMessage(ex, "ADDS_WindowE コマンドでエラー")
            Catch ex As System.Exception
                Message.ErrMessage("ADDS_WindowE コマンドでエラー")
            End Try
        End Sub

        ''' <summary>
        ''' [ADDS]-[共通ツールバー]-[オブジェクト作成ツールバー]-[ドアーップ]
        ''' </summary>
        ''' <remarks></remarks>
        <Autodesk.AutoCAD.Runtime.CommandMethod("Adds", "ADDS_Door", CommandFlags.Modal)> _
        Public Sub ADDS_Door()
            Try
                If ProtectCheck() = False Then Exit Sub
                Tools.SendCommand("ADD_Door")

            Catch ex As Autodesk.AutoCAD.Runtime.Exception
                Message.ErrMessage(ex, "ADDS_Door コマンドでエラー")
            Catch ex As System.Exception
                Message.ErrMessage("ADDS_Door コマンドでエラー")
            End Try
        End Sub

        ''' <summary>
        ''' [ADDS]-[共通ツールバー]-[オブジェクト作成ツールバー]-[ドアーップE]
        ''' </summary>
        ''' <remarks></remarks>
        <Autodesk.AutoCAD.Runtime.CommandMethod("Adds", "ADDS_DoorE", CommandFlags.Modal)> _
        Public Sub ADDS_DoorE()
            Try
                If ProtectCheck() = False Then Exit Sub
                Tools.SendCommand("ADD_DoorE")

            Catch ex As Autodesk.AutoCAD.Runtime.Exception
                Message.ErrMessage(ex, "ADDS_DoorE コマンドでエラー")
            Catch ex As System.Exception
                Message.ErrMessage("ADDS_DoorE コマンドでエラー")
            End Try
        End Sub

        ''' <summary>
        ''' [ADDS]-[共通ツールバー]-[オブジェクト作成ツールバー]-[開口幅]
        ''' </summary>
        ''' <remarks></remarks>
        <Autodesk.AutoCAD.Runtime.CommandMethod("Adds", "ADDS_Open", CommandFlags.Modal)> _
        Public Sub ADDS_Open()
            Try
                If ProtectCheck() = False Then Exit Sub
                Tools.SendCommand("ADD_Open")

            Catch ex As Autodesk.AutoCAD.Runtime.Exception
                Message.ErrMessage(ex, "ADDS_Open コマンドでエラー")
            Catch ex As System.Exception
                Message.ErrMessage("ADDS_Open コマンドでエラー")
            End Try
        End Sub

        ''' <summary>
        ''' [ADDS]-[共通ツールバー]-[オブジェクト作成ツールバー]-[GL作成]
        ''' </summary>
        ''' <remarks></remarks>
        <Autodesk.AutoCAD.Runtime.CommandMethod("Adds", "ADDS_GL", CommandFlags.Modal)> _
        Public Sub ADDS_GL()
            Try
                If ProtectCheck() = False Then Exit Sub
                Tools.SendCommand("ADD_GL")

            Catch ex As Autodesk.AutoCAD.Runtime.Exception
                Message.ErrMessage(ex, "ADDS_GL コマンドでエラー")
            Catch ex As System.Exception
                Message.ErrMessage("ADDS_GL コマンドでエラー")
            End Try
        End Sub

        ''' <summary>
        ''' [ADDS]-[共通ツールバー]-[オブジェクト作成ツールバー]-[ラブル丸め線]
        ''' </summary>
        ''' <remarks></remarks>
        <Autodesk.AutoCAD.Runtime.CommandMethod("Adds", "ADDS_Rubble", CommandFlags.Modal)> _
        Public Sub ADDS_Rubble()
            Try
                If ProtectCheck() = False Then Exit Sub
                Tools.SendCommand("ADD_Rubble")

            Catch ex As Autodesk.AutoCAD.Runtime.Exception
                Message.ErrMessage(ex, "ADDS_Rubble コマンドでエラー")
            Catch ex As System.Exception
                Message.ErrMessage("ADDS_Rubble コマンドでエラー")
            End Try
        End Sub


        ''' <summary>
        ''' [ADDS]-[共通ツールバー]-[オブジェクト表示ツールバー]-[非表示(選択)]
        ''' </summary>
        ''' <remarks></remarks>
        <Autodesk.AutoCAD.Runtime.CommandMethod("Adds", "ADDS_IsolateObjects", CommandFlags.Modal)> _
        Public Sub ADDS_IsolateObjects()
            Try
                If ProtectCheck() = False Then Exit Sub
                ' AddsIsolateObjects reports its outcome as a Boolean instead of throwing. True
                ' refreshes the pane returned by AppPane.GetInstance; False shows an error with
                ' the command name and no exception.
                If IsolateView.AddsIsolateObjects Then
                    ' The refresh runs only after a successful change, so a failed call leaves the
                    ' pane untouched.
                    AppPane.GetInstance.Refresh()
                Else
                    ' No exception exists on this path, so the text-only form of ErrMessage is
                    ' used.
                    Message.ErrMessage("ADDS_IsolateObjects コマンドでエラー")
                End If

            Catch ex As Autodesk.AutoCAD.Runtime.Exception
                Message.ErrMessage(ex, "ADDS_IsolateObjects コマンドでエラー")
            Catch ex As System.Exception
                Message.ErrMessage("ADDS_IsolateObjects コマンドでエラー")
            End Try
        End Sub

        ''' <summary>
        ''' [ADDS]-[共通ツールバー]-[オブジェクト表示ツールバー]-[表示(選択)]
        ''' </summary>
        ''' <remarks></remarks>
        <Autodesk.AutoCAD.Runtime.CommandMethod("Adds", "ADDS_HideObjects", CommandFlags.Modal)> _
        Public Sub ADDS_HideObjects()
            Try
                If ProtectCheck() = False Then Exit Sub
                ' Same success-flag contract as ADDS_IsolateObjects, but through AddsHideObjects.
                If IsolateView.AddsHideObjects Then
                    AppPane.GetInstance.Refresh()
                Else
                    Message.ErrMessage("ADDS_HideObjects コマンドでエラー")
                End If

            Catch ex As Autodesk.AutoCAD.Runtime.Exception
                Message.ErrMessage(ex, "ADDS_HideObjects コマンドでエラー")
            Catch ex As System.Exception
                Message.ErrMessage("ADDS_HideObjects コマンドでエラー")
            End Try
        End Sub

        ''' <summary>
        ''' [ADDS]-[Adds]-[作図]-[非表示(その他)]
        ''' </summary>
        ''' <remarks></remarks>
        <Autodesk.AutoCAD.Runtime.CommandMethod("Adds", "ADDS_UnIsolateObjects", CommandFlags.Modal)> _
        Public Sub ADDS_UnIsolateObjects()
            Try
                If ProtectCheck() = False Then Exit Sub
                ' AddsUnIsolateObjects follows the same contract. All three isolate commands
                ' refresh the same AppPane instance on success.
                If IsolateView.AddsUnIsolateObjects Then
                    AppPane.GetInstance.Refresh()
                Else
                    Message.ErrMessage("ADDS_UnIsolateObjects コマンドでエラー")
                End If

            Catch ex As Autodesk.AutoCAD.Runtime.Exception
                Message.ErrMessage(ex, "ADDS_UnIsolateObjects コマンドでエラー")
            Catch ex As System.Exception
                Message.ErrMessage("ADDS_UnIsolateObjects コマンドでエラー")
            End Try
        End Sub


        ''' <summary>
        ''' [Adds]-[その他(ADDS)]-[ﾃﾞｰﾀ整理]-[SU図根ポイント変更]
        ''' </summary>
        ''' <remarks></remarks>
        <Autodesk.AutoCAD.Runtime.CommandMethod("Adds", "Adds_ChangeAnno", CommandFlags.Modal)> _
        Public Sub Adds_ChangeAnno()
            Try
                If ProtectCheck() = False Then Exit Sub
                ' In-process call to ChangeAnno.AddsChangeAnno, so exceptions it throws reach the
                ' Catch blocks below directly.
                ChangeAnno.AddsChangeAnno()

            Catch ex As Autodesk.AutoCAD.Runtime.Exception
                Message.ErrMessage(ex, "Adds_ChangeAnno コマンドでエラー")
            Catch ex As System.Exception
                Message.ErrMessage("Adds_ChangeAnno コマンドでエラー")
            End Try
        End Sub

#Region "● [ ADDS ] リボン ※ＰＤＦヘルプを起動"
        ' ******************************************************************* 
        ' * リボン「ヘルプ」コマンドの記述
        ' *
        ' * ヘルプが開かない場合には、ＰＤＦファイルの関連付けを確認すべし
        ' *******************************************************************
        <Autodesk.AutoCAD.Runtime.CommandMethod("Adds", "ADDS_Help", CommandFlags.Modal)> _
        Public Sub ADDS_Help()
            Try
                ' Even the help file is behind ProtectCheck, so this command cannot open the
                ' manual when the check returns False.
                If ProtectCheck() = False Then Exit Sub
                ' AddsLocation is joined to the file name with no separator added, so it has to
                ' end with a path separator. A value ending in a backslash gives that folder plus
                ' the PDF name; a value without one glues the file name onto the last folder name.
                Dim AcadLoc As String = AcadReg.AddsLocation
                Dim strPath As String

                ' The file name is fixed, so the PDF must keep exactly this name in the
                ' AddsLocation folder; the same name appears in the error texts below.
                strPath = AcadLoc & "アドメニュー21ver9.pdf"
                ' File.Exists returns False instead of throwing for a missing file, an invalid
                ' path or a path the process cannot access, so all of these end at the
                ' not-installed message.
                If System.IO.File.Exists(strPath) = True Then
                    Try
                        ' Process.Start with a document path opens the file through the shell,
                        ' using whichever program is registered for .pdf files. The inner Try
                        ' reports a launch failure with the file-specific text rather than the
                        ' command-level one.
                        System.Diagnostics.Process.Start(strPath)
                    Catch ex As Autodesk.AutoCAD.Runtime.Exception
                        Message.ErrMessage(ex, "アドメニュー21ver9.pdf が開けません")
                    Catch Ex As System.Exception
                        Message.ErrMessage("アドメニュー21ver9.pdf が開けません")
                    End Try
                Else
                    ' Uses MsgBox with a critical icon rather than the Message helpers; the
                    ' command then ends normally.
                    MsgBox("アドメニュー21ヘルプがインストールされていません。", MsgBoxStyle.Critical)
                End If

            Catch ex As Autodesk.AutoCAD.Runtime.Exception
                Message.ErrMessage(ex, "ADDS_Help コマンドでエラー")
            Catch Ex As System.Exception
                Message.ErrMessage("ADDS_Help コマンドでエラー")
            End Try
        End Sub

        ''' <summary>
        ''' Registered as ADDS_FandR although the method is named ADDS_FRTest. Users type the
        ''' registered name, so renaming the method does not change the command.
        ''' </summary>
        <Autodesk.AutoCAD.Runtime.CommandMethod("ADDS", "ADDS_FandR", CommandFlags.Modal)> _
        Public Sub ADDS_FRTest()
            ' テスト文字列置換
            Try
                If ProtectCheck() = False Then Exit Sub
                ' ReplaceText is passed FandR.EntityTypes.相当する文字 here, while ADDS_FRTest2 calls it
                ' with no argument. Its Long result is then judged by sign.
                Dim cnt1 As Long = FandR.ReplaceText(FandR.EntityTypes.相当する文字)

                ' Zero still counts as success: with cnt1 = 0 the message begins 0 個, and only a
                ' negative value such as -1 gives the failure message.
                If cnt1 >= 0 Then
                    ' cnt1.ToString gives the plain decimal count, and + joins it to the text
                    ' because both sides are strings; for 3 objects, the message begins 3 個.
                    Message.AcadMessage(cnt1.ToString + " 個のオブジェクト中の文字を置換しました")
                Else
                    Message.ErrMessage("文字列の検索・置換に失敗しました")
                End If

            Catch ex As Autodesk.AutoCAD.Runtime.Exception
                Message.ErrMessage(ex, "ADDS_FandR コマンドでエラー")
            Catch ex As System.Exception
                Message.ErrMessage("ADDS_FandR コマンドでエラー")
            End Try
        End Sub

        ''' <summary>
        ''' Registered as ADDS_FandR2. It differs from ADDS_FandR only in calling ReplaceText with
        ''' no EntityTypes argument.
        ''' </summary>
        <Autodesk.AutoCAD.Runtime.CommandMethod("ADDS", "ADDS_FandR2", CommandFlags.Modal)> _
        Public Sub ADDS_FRTest2()
            ' テスト文字列置換
            Try
                If ProtectCheck() = False Then Exit Sub
                Dim cnt1 As Long = FandR.ReplaceText()

                If cnt1 >= 0 Then
                    ' Same message rule as ADDS_FandR: zero and above are reported as a count, and
                    ' negatives go to the failure text.
                    Message.AcadMessage(cnt1.ToString + " 個のオブジェクト中の文字を置換しました")
                Else
                    Message.ErrMessage("文字列の検索・置換に失敗しました")
                End If

            Catch ex As Autodesk.AutoCAD.Runtime.Exception
                ' These error texts name ADDS_FandR, as in the first command, so a message alone
                ' does not show which of the two commands raised it.
                Message.ErrMessage(ex, "ADDS_FandR コマンドでエラー")
            Catch ex As System.Exception
                Message.ErrMessage("ADDS_FandR コマンドでエラー")
            End Try
        End Sub

#End Region

#Region "● [ADDS]"

        ''' <summary>
        ''' [ADDS]-[後続作業]-[尺度コントロール]
        ''' </summary>
        ''' <remarks></remarks>
        <Autodesk.AutoCAD.Runtime.CommandMethod("ADDS", "ADDS_ScaleList", CommandFlags.Modal)> _
        Public Sub ADDS_ScaleList()
            Try
                If ProtectCheck() = False Then Exit Sub
                ' FrmAnnotationScale is shown modally with nothing preset and disposed on close.
                Using Fm As New FrmAnnotationScale
                    Autodesk.AutoCAD.ApplicationServices.Application.ShowModalDialog(Fm)
                End Using

            Catch ex As Autodesk.AutoCAD.Runtime.Exception
                Message.ErrMessage(ex, "ADDS_ScaleList コマンドでエラー")
            Catch ex As System.Exception
                Message.ErrMessage("ADDS_ScaleList コマンドでエラー")
            End Try
        End Sub

        <Autodesk.AutoCAD.Runtime.CommandMethod("ADDS", "ADDS_UseRibbon", CommandFlags.Modal)> _
        Public Sub ADDS_UseRibbon()
            Try
                If ProtectCheck() = False Then Exit Sub

                Dim RbnControl As Autodesk.Windows.RibbonControl = Autodesk.AutoCAD.Ribbon.RibbonServices.RibbonPaletteSet.RibbonControl
                Dim RbnTb1 As Autodesk.Windows.RibbonTab = RbnControl.FindTab("アドメニュー1")
                Dim RbnTb2 As Autodesk.Windows.RibbonTab = RbnControl.FindTab("アドメニュー2")

            Catch ex As Autodesk.AutoCAD.Runtime.Exception
                Message.ErrMessage(ex, "ADDS_UseRibbon でエラー")
            Catch ex As System.Exception
                Message.ErrMessage("ADDS_UseRibbon でエラー")
            End Try
        End Sub

#End Region

#Region "● [プロテクションチェック]"
        ''' <summary>
        ''' [プロテクションチェック]
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Private Function ProtectCheck() As Boolean
            ' A new AddsCheck is created for each call, and Using disposes it even though Return
            ' leaves the block early, so no AddsCheck instance outlives a single command.
            Using obj As New AddsCheck
                ' The Boolean goes straight back to the caller, and every caller in this class
                ' treats False as a reason to exit at once.
                Return obj.ProtectCheck()
            End Using
        End Function
#End Region

#Region "Test Command"

        ''' <summary>
        ''' Registered test command. Unlike the others, it does not call ProtectCheck, so it runs
        ''' whatever the protection result would be.
        ''' </summary>
        <Autodesk.AutoCAD.Runtime.CommandMethod("ADDS", "ADDS_test", CommandFlags.Modal)> _
        Public Sub ADDS_test()
            Try
                ' SelectOnScreen is given Nothing as its first argument and test as its second.
                ' The returned ObjectId array is passed unchanged to CreateGroup on the next line.
                Dim ids As ObjectId() = Tools.SelectOnScreen(Nothing, "test")
                Tools.CreateGroup(ids, "", True)
            Catch ex As Autodesk.AutoCAD.Runtime.Exception
                Message.ErrMessage(ex, "ADDS_test コマンドでエラー")
            Catch ex As System.Exception
                Message.ErrMessage("ADDS_test コマンドでエラー")
            End Try
        End Sub

#End Region
    End Class

End Namespace
