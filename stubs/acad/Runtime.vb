' Stand-in for the host CAD system's runtime types (not the real product): plug-in entry, commands, errors.
Namespace Autodesk.AutoCAD.Runtime

    Public Interface IExtensionApplication
        Sub Initialize()
        Sub Terminate()
    End Interface

    <Flags>
    Public Enum CommandFlags
        ''' <summary>
        ''' Only Modal exists in this stub, unlike the host's real CommandFlags, which also has
        ''' flags such as Transparent and UsePickSet.
        ''' </summary>
        Modal = 0
    End Enum

    <AttributeUsage(AttributeTargets.Method, AllowMultiple:=True)>
    Public NotInheritable Class CommandMethodAttribute
        Inherits Attribute
        Public ReadOnly Property GroupName As String
        Public ReadOnly Property GlobalName As String
        Public ReadOnly Property Flags As CommandFlags
        Public Sub New(groupName As String, globalName As String, flags As CommandFlags)
            Me.GroupName = groupName : Me.GlobalName = globalName : Me.Flags = flags
        End Sub
        Public Sub New(globalName As String)
            Me.New("", globalName, CommandFlags.Modal)
        End Sub
    End Class

    Public Enum ErrorStatus
        InvalidInput = 5
        KeyNotFound = 52
        DuplicateKey = 53
        FileNotFound = 84
        WasErased = 86
        NullObjectId = 101
        NotApplicable = 3
    End Enum

    ''' <summary>The host's own exception: its message is the status name, as "eKeyNotFound".</summary>
    Public Class Exception
        Inherits System.Exception
        Public ReadOnly Property ErrorStatus As ErrorStatus
        Public Sub New(status As ErrorStatus)
            MyBase.New("e" & status.ToString())
            ErrorStatus = status
        End Sub
    End Class

End Namespace
