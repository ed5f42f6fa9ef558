' Stand-in for the host CAD system's application side (not the real product): the application, its
' drawings, the Options dialog's tab hook and where the host keeps its files and registry keys.
Imports System.IO
Imports System.Windows.Forms
Imports Microsoft.Win32
Imports Autodesk.AutoCAD.DatabaseServices

Namespace Autodesk.AutoCAD.ApplicationServices

    Public Delegate Sub TabbedDialogAction()
    Public Delegate Sub TabbedDialogEventHandler(sender As Object, e As TabbedDialogEventArgs)
    Public Delegate Sub DocumentCollectionEventHandler(sender As Object, e As DocumentCollectionEventArgs)

    Public Class TabbedDialogExtension
        Friend ReadOnly Control As Control
        Friend ReadOnly OnOK As TabbedDialogAction
        Public Sub New(control As Control, onOK As TabbedDialogAction)
            Me.Control = control : Me.OnOK = onOK
        End Sub
    End Class

    Public Class TabbedDialogEventArgs
        Inherits EventArgs
        Friend ReadOnly Tabs As New List(Of KeyValuePair(Of String, TabbedDialogExtension))
        Public Sub AddTab(displayName As String, extension As TabbedDialogExtension)
            Tabs.Add(New KeyValuePair(Of String, TabbedDialogExtension)(displayName, extension))
        End Sub
    End Class

    Public Class DocumentCollectionEventArgs
        Inherits EventArgs
        Public ReadOnly Property Document As Document
        Friend Sub New(document As Document)
            Me.Document = document
        End Sub
    End Class

    Public NotInheritable Class Application
        Private Shared _documents As DocumentCollection
        Private Shared _com As Autodesk.AutoCAD.Interop.AcadApplication
        Private Shared _statusBar As Autodesk.AutoCAD.Windows.StatusBar
        Public Shared Event DisplayingOptionDialog As TabbedDialogEventHandler

        Private Sub New()
        End Sub

        ''' <summary>The first use starts the host: its registry keys and folders, then a new drawing.</summary>
        Public Shared ReadOnly Property DocumentManager As DocumentCollection
            Get
                If _documents Is Nothing Then
                    HostFolders.FirstStart()
                    _documents = New DocumentCollection
                    _documents.Add("")
                End If
                Return _documents
            End Get
        End Property
        Public Shared ReadOnly Property Version As Version
            Get
                ' Always 17.2 in this stub, while AutoCAD reports the version of the running
                ' product.
                Return New Version(17, 2)
            End Get
        End Property
        Public Shared ReadOnly Property AcadApplication As Object
            Get
                If _com Is Nothing Then _com = New Autodesk.AutoCAD.Interop.AcadApplication
                Return _com
            End Get
        End Property
        Public Shared ReadOnly Property StatusBar As Autodesk.AutoCAD.Windows.StatusBar
            Get
                If _statusBar Is Nothing Then _statusBar = New Autodesk.AutoCAD.Windows.StatusBar
                Return _statusBar
            End Get
        End Property
        Public Shared Function ShowModalDialog(formToShow As Form) As DialogResult
            ' Shows the form with no owner window here; AutoCAD shows it modal to its main window.
            Return formToShow.ShowDialog()
        End Function
        Public Shared Sub UpdateScreen()
            ' Only processes pending Windows messages in this stub; AutoCAD redraws its display
            ' here.
            System.Windows.Forms.Application.DoEvents()
        End Sub
        Public Shared Function GetSystemVariable(name As String) As Object
            Return DocumentManager.MdiActiveDocument.Database.GetSysVar(name)
        End Function
        Public Shared Sub SetSystemVariable(name As String, value As Object)
            DocumentManager.MdiActiveDocument.Database.SetSysVar(name, value)
        End Sub
        ''' <summary>The tabs that plug-ins add when the Options dialog opens.</summary>
        Friend Shared Function CollectOptionTabs() As TabbedDialogEventArgs
            Dim e As New TabbedDialogEventArgs
            RaiseEvent DisplayingOptionDialog(Nothing, e)
            Return e
        End Function
    End Class

    Public Class DocumentCollection
        Implements IEnumerable
        Private ReadOnly _documents As New List(Of Document)
        Private _active As Document
        Private _made As Integer
        Public Event DocumentActivated As DocumentCollectionEventHandler

        Public Property MdiActiveDocument As Document
            Get
                Return _active
            End Get
            Set(value As Document)
                _active = value
                RaiseEvent DocumentActivated(Me, New DocumentCollectionEventArgs(value))
            End Set
        End Property
        ''' <summary>A new drawing, which becomes the active one.</summary>
        Public Function Add(templateFileName As String) As Document
            ' templateFileName is ignored in this stub, while AutoCAD builds the new drawing from
            ' that template.
            _made += 1
            Dim doc As New Document("Drawing" & _made & ".dwg")
            _documents.Add(doc)
            MdiActiveDocument = doc
            Return doc
        End Function
        Public ReadOnly Property Count As Integer
            Get
                Return _documents.Count
            End Get
        End Property
        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return _documents.GetEnumerator()
        End Function
    End Class

    Public Class Document
        Public ReadOnly Property Name As String
        Public ReadOnly Property Database As New Database(True, False)
        Public ReadOnly Property Editor As Autodesk.AutoCAD.EditorInput.Editor
        ''' <summary>One instance of each command class per drawing, made at its first command.</summary>
        Friend ReadOnly CommandObjects As New Dictionary(Of Type, Object)
        Private _com As Autodesk.AutoCAD.Interop.AcadDocument
        Friend Sub New(name As String)
            Me.Name = name
            Editor = New Autodesk.AutoCAD.EditorInput.Editor(Me)
        End Sub
        Friend ReadOnly Property AcadDocument As Autodesk.AutoCAD.Interop.AcadDocument
            Get
                If _com Is Nothing Then _com = New Autodesk.AutoCAD.Interop.AcadDocument(Me)
                Return _com
            End Get
        End Property
        ''' <summary>The drawing that the COM document wraps.</summary>
        Public Shared Function FromAcadDocument(acadDocument As Object) As Document
            Return Application.DocumentManager.Cast(Of Document)().First(Function(d) d._com Is acadDocument)
        End Function
        Public Function LockDocument() As DocumentLock
            ' The lock locks nothing and its Dispose is empty, unlike AutoCAD, where the document
            ' stays locked until the DocumentLock is disposed.
            Return New DocumentLock
        End Function
        ''' <summary>Queued: the host runs it as typed input once the current command ends.</summary>
        Public Sub SendStringToExecute(command As String, activate As Boolean, wrapUpInactiveDoc As Boolean, echoCommand As Boolean)
            ' activate, wrapUpInactiveDoc and echoCommand are ignored here, whereas AutoCAD uses
            ' them, for example to activate the document and to echo the string on the command
            ' line.
            Host.Send(command)
        End Sub
    End Class

    Public Class DocumentLock
        Implements IDisposable
        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

    ''' <summary>The host's folders, its profile's registry keys and its preferences kept there.</summary>
    Friend Module HostFolders
        Friend Const ReleaseKey As String = "Software\Autodesk\AutoCAD\R17.2"
        Friend Const ProductKey As String = "ACAD-7001:411"
        Friend Const ProfileName As String = "<<Unnamed Profile>>"
        Friend Const GeneralKey As String = ReleaseKey & "\" & ProductKey & "\Profiles\" & ProfileName & "\General"

        Friend ReadOnly Property Roamable As String
            Get
                Return Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "Autodesk", "AutoCAD 2009", "R17.2", "jpn") & Path.DirectorySeparatorChar
            End Get
        End Property

        ''' <summary>The registry keys of the release and profile, and the profile's folders.</summary>
        Friend Sub FirstStart()
            Using release As RegistryKey = Registry.CurrentUser.CreateSubKey(ReleaseKey)
                If release.GetValue("CurVer") Is Nothing Then release.SetValue("CurVer", ProductKey)
            End Using
            Registry.CurrentUser.CreateSubKey(ReleaseKey & "\" & ProductKey & "\FixedProfile\General").Close()
            Using profiles As RegistryKey = Registry.CurrentUser.CreateSubKey(ReleaseKey & "\" & ProductKey & "\Profiles")
                profiles.SetValue("", ProfileName)
            End Using
            Registry.CurrentUser.CreateSubKey(GeneralKey).Close()
            For Each folder As String In {"Support", "Template", "Plot Styles"}
                Directory.CreateDirectory(Roamable & folder)
            Next
        End Sub

        ''' <summary>A preference of the profile, kept in its registry key.</summary>
        Friend Property Pref(name As String, defaultValue As String) As String
            Get
                Using key As RegistryKey = Registry.CurrentUser.OpenSubKey(GeneralKey)
                    Return CStr(If(key?.GetValue(name), defaultValue))
                End Using
            End Get
            Set(value As String)
                Using key As RegistryKey = Registry.CurrentUser.CreateSubKey(GeneralKey)
                    key.SetValue(name, value)
                End Using
            End Set
        End Property

        Friend Property SupportPath As String
            Get
                Return Pref("ACAD", Roamable & "Support")
            End Get
            Set(value As String)
                Pref("ACAD", Nothing) = value
            End Set
        End Property

        ''' <summary>The file in the folder whose name matches ignoring case, as the host's file system does.</summary>
        Friend Function FindIgnoringCase(folder As String, name As String) As String
            If folder = "" OrElse Not Directory.Exists(folder) Then Return Nothing
            Return Directory.GetFiles(folder).FirstOrDefault(Function(f) String.Equals(Path.GetFileName(f), name, StringComparison.OrdinalIgnoreCase))
        End Function
    End Module

End Namespace
