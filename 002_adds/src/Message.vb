' Sends text either to the AutoCAD command line or to a message box, chosen by one shared mode
' field. The helpers set that mode before writing; CriticalMessage and InformationMessage put it
' back to command-line output afterwards. The ErrMessage overloads add an error marker and print
' through AcadMessage.
Option Explicit On
Option Strict On
Public Class Message

    Enum WriteMode
        DebugWrite = 0
        AcadCommandLine = 1
        MessageBoxCritical = 2
        MessageBoxInformation = 4
    End Enum

    ''' <summary>
    ''' Shared by all callers. It starts as command-line output and is changed by Mode and by each
    ''' helper.
    ''' </summary>
    Private Shared _imode As WriteMode = WriteMode.AcadCommandLine

    ''' <summary>
    ''' An instance property, yet it writes the shared field, so it changes the mode for every
    ''' caller.
    ''' </summary>
    Friend WriteOnly Property Mode As WriteMode
        Set(value As WriteMode)
            _imode = value
        End Set
    End Property

    Friend Shared Sub WriteMessage(Msg As String)
        Select Case _imode
            ' In debug mode the message is dropped without output.
            Case WriteMode.DebugWrite
                Exit Select
            Case WriteMode.AcadCommandLine
                With Autodesk.AutoCAD.ApplicationServices.Application.DocumentManager.MdiActiveDocument.Editor
                    .WriteMessage(Msg)
                End With
                Exit Select
            Case WriteMode.MessageBoxCritical
                MsgBox(Msg, MsgBoxStyle.Critical Or MsgBoxStyle.MsgBoxSetForeground, My.Settings.AppName)
                Exit Select
            Case WriteMode.MessageBoxInformation
                MsgBox(Msg, MsgBoxStyle.Information Or MsgBoxStyle.MsgBoxSetForeground, My.Settings.AppName)
                Exit Select
        End Select
    End Sub

    Public Shared Sub AcadMessage(Msg As String)
        ' Wraps the text in line breaks behind the configured prompt prefix, and leaves the mode
        ' set to command-line output.
        Msg = ControlChars.CrLf & My.Settings.Prompt & Msg & ControlChars.CrLf
        _imode = WriteMode.AcadCommandLine
        WriteMessage(Msg)
    End Sub

    Public Shared Sub CriticalMessage(Msg As String)
        _imode = WriteMode.MessageBoxCritical
        WriteMessage(Msg)
        _imode = WriteMode.AcadCommandLine
    End Sub

    Public Shared Sub InformationMessage(Msg As String)
        _imode = WriteMode.MessageBoxInformation
        WriteMessage(Msg)
        _imode = WriteMode.AcadCommandLine
    End Sub

    Public Shared Sub ErrMessage(ex As Exception, Optional Msg As String = "")
        Dim msgformat As String = "（エラー）"

        ' With no message of its own, the exception's message is printed.
        If Len(Msg) = 0 Then Msg = ex.Message
        ' When both the message and the exception text are empty, nothing is printed.
        If Len(Msg) > 0 Then
            msgformat = msgformat & Msg & ControlChars.CrLf
            AcadMessage(msgformat)
        End If
    End Sub

    ''' <summary>
    ''' Without an exception, an empty message prints nothing.
    ''' </summary>
    Public Shared Sub ErrMessage(Optional Msg As String = "")
        Dim msgformat As String = "（エラー）"

        If Len(Msg) > 0 Then
            msgformat = msgformat & Msg & ControlChars.CrLf
            AcadMessage(msgformat)
        End If
    End Sub
End Class
