Imports System.IO
Imports System.Reflection
Imports System.Windows.Forms
Imports Application = Autodesk.AutoCAD.ApplicationServices.Application
Imports Microsoft.Win32
Imports Autodesk.AutoCAD
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.Geometry

''' <summary>
''' Each test works on a fresh drawing, with its typed input and its command-line output.
''' </summary>
Public MustInherit Class AcadTest
    Implements IDisposable

    Private ReadOnly _out As New StringWriter
    Private ReadOnly _oldOut As TextWriter = Console.Out
    Protected ReadOnly Doc As Document
    Protected ReadOnly Reg As adds.AcadRegistry = adds.AcadRegistry.GetInstance()
    Protected Shared ReadOnly PlugIn As Assembly = GetType(adds2009.Adds2009.CommandClass).Assembly

    Protected Sub New()
        Console.SetOut(_out)
        Input("")
        Doc = Application.DocumentManager.Add("")
        UI.Reset()
    End Sub

    ''' <summary>A failed step on a window fails the test.</summary>
    Public Overridable Sub Dispose() Implements IDisposable.Dispose
        Console.SetOut(_oldOut)
        If UI.Failure IsNot Nothing Then Throw New Exception("A step on a window failed", UI.Failure)
    End Sub

    ''' <summary>Shows a new form as ShowModalDialog does, runs the step on it, and closes it if the step left it open.</summary>
    Protected Sub Run(Of T As {Form, New})(Optional act As Action(Of T) = Nothing, Optional prepare As Action(Of T) = Nothing)
        If act IsNot Nothing Then
            UI.OnForm(Of T)(Sub(f)
                                act(f)
                                If f.Visible Then f.Close()
                            End Sub)
        End If
        Using form As New T
            If prepare IsNot Nothing Then prepare(form)
            Application.ShowModalDialog(form)
        End Using
    End Sub

    ''' <summary>What the user types from now on, one line each.</summary>
    Protected Sub Input(text As String)
        Console.SetIn(New StringReader(text))
        Host.ResetInput()
    End Sub

    Protected ReadOnly Property Output As String
        Get
            Return _out.ToString()
        End Get
    End Property

    ''' <summary>Runs what was sent to the command line, as the host does between commands.</summary>
    Protected Sub RunSent()
        Dim line As String = Host.Prompt("")
        While line IsNot Nothing
            Host.Execute(line)
            line = Host.Prompt("")
        End While
    End Sub

    ''' <summary>The profile without any of the add-in's or the host's stored settings.</summary>
    Protected Shared Sub ClearProfile()
        Registry.CurrentUser.DeleteSubKeyTree(HostFolders.GeneralKey, False)
        Registry.CurrentUser.CreateSubKey(HostFolders.GeneralKey).Close()
    End Sub

    ''' <summary>A copy of the add-in's install folder, registered as its Location, as the installer does.</summary>
    Protected Function Install() As String
        Dim source As String = Path.GetFullPath(Path.Combine(Path.GetDirectoryName(GetType(AcadTest).Assembly.Location), "..", "..", "..", "..", "001_adds2009", "install"))
        Dim target As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.UserProfile), "install-" & Guid.NewGuid().ToString("N"))
        For Each file As String In Directory.GetFiles(source, "*", SearchOption.AllDirectories)
            Dim copy As String = Path.Combine(target, file.Substring(source.Length + 1))
            Directory.CreateDirectory(Path.GetDirectoryName(copy))
            IO.File.Copy(file, copy)
        Next
        Reg.AddsLocation = target & Path.DirectorySeparatorChar
        Return target
    End Function

    Protected ReadOnly Property App As Interop.AcadApplication
        Get
            Return CType(Application.AcadApplication, Interop.AcadApplication)
        End Get
    End Property

    ''' <summary>Appends an entity to model space.</summary>
    Protected Function Add(entity As Entity) As ObjectId
        Dim db As Database = Doc.Database
        Using tr As Transaction = db.TransactionManager.StartTransaction()
            Dim space As BlockTableRecord = tr.GetObject(CType(tr.GetObject(db.BlockTableId, OpenMode.ForRead), BlockTable)(BlockTableRecord.ModelSpace), OpenMode.ForWrite)
            entity.SetDatabaseDefaults(db)
            Dim id As ObjectId = space.AppendEntity(entity)
            tr.AddNewlyCreatedDBObject(entity, True)
            tr.Commit()
            Return id
        End Using
    End Function

    Protected Function AddLine(x1 As Double, y1 As Double, x2 As Double, y2 As Double) As ObjectId
        Return Add(New Line(New Point3d(x1, y1, 0), New Point3d(x2, y2, 0)))
    End Function

    ''' <summary>The entities of the type in the current space.</summary>
    Protected Function Drawn(Of T As Entity)() As List(Of T)
        Dim space As BlockTableRecord = Doc.Database.CurrentSpaceId.GetObject(OpenMode.ForRead)
        Return space.Cast(Of ObjectId)().Select(Function(id) Entity(Of DBObject)(id)).OfType(Of T)().ToList()
    End Function

    Protected Function Groups() As List(Of Group)
        Dim dict As DBDictionary = Doc.Database.GroupDictionaryId.GetObject(OpenMode.ForRead)
        Return dict.Cast(Of DBDictionaryEntry)().Select(Function(e) Entity(Of Group)(e.Value)).ToList()
    End Function

    Protected Shared Function Entity(Of T As DBObject)(id As ObjectId) As T
        Return CType(id.GetObject(OpenMode.ForRead), T)
    End Function
End Class

''' <summary>
''' Acts on the windows that open while the code under test waits in their message loop: a step
''' for a form of a type, and an answer for each message box, whose text is kept.
''' </summary>
Friend Module UI
    Friend ReadOnly Messages As New List(Of String)
    ''' <summary>The button pressed in message boxes.</summary>
    Friend Answer As DialogResult = DialogResult.OK
    Friend Failure As Exception
    Private ReadOnly Steps As New List(Of KeyValuePair(Of Func(Of Form, Boolean), Action(Of Form)))
    Private ReadOnly Handled As New HashSet(Of Form)
    ''' <summary>When each dialog without a step was first seen: one left open for 5 seconds fails the test and is closed.</summary>
    Private ReadOnly Waiting As New Dictionary(Of Form, Date)
    Private ReadOnly Watch As New Timer With {.Interval = 500}
    Private _installed As Boolean

    Friend Sub Reset()
        Messages.Clear() : Steps.Clear() : Handled.Clear()
        Failure = Nothing : Waiting.Clear()
        Answer = DialogResult.OK
        If Not _installed Then
            AddHandler System.Windows.Forms.Application.Idle, AddressOf Idle
            Watch.Start()
        End If
        _installed = True
    End Sub

    ''' <summary>Runs the step once, on the first shown form of that type (and name, if given).</summary>
    Friend Sub OnForm(Of T As Form)(act As Action(Of T), Optional name As String = Nothing)
        Steps.Add(New KeyValuePair(Of Func(Of Form, Boolean), Action(Of Form))(
            Function(f) TypeOf f Is T AndAlso (name Is Nothing OrElse f.Name = name), Sub(f) act(CType(f, T))))
    End Sub

    Friend Function Find(Of T As Control)(parent As Control, name As String) As T
        Return CType(parent.Controls.Find(name, True)(0), T)
    End Function

    Private Sub Idle(sender As Object, e As EventArgs)
        Handled.RemoveWhere(Function(f) Not f.Visible)
        For Each f As Form In System.Windows.Forms.Application.OpenForms.Cast(Of Form)().ToList()
            If Not f.Visible OrElse Handled.Contains(f) Then Continue For
            If f.GetType().Name = "MessageBoxForm" Then
                Handled.Add(f)
                Messages.Add(CStr(f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f)))
                Dim buttons As Button() = CType(f.GetType().GetField("buttons", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f), Button())
                ' Mono's message box buttons carry no DialogResult: each one's caption names the answer it gives.
                Dim press As Button = buttons.FirstOrDefault(Function(b) b IsNot Nothing AndAlso b.Text = Answer.ToString())
                If press Is Nothing Then
                    Failure = New Exception("No button " & Answer.ToString() & " in the message box " & Messages.Last())
                    f.Close()
                Else
                    press.PerformClick()
                End If
                Continue For
            End If
            Dim i As Integer = Steps.FindIndex(Function(s) s.Key(f))
            If i < 0 Then
                If Not Waiting.ContainsKey(f) Then Waiting(f) = Date.Now
                If (Date.Now - Waiting(f)).TotalSeconds > 5 AndAlso f.Modal Then
                    Failure = New Exception("No step for the window " & f.Text)
                    f.Close()
                End If
                Continue For
            End If
            Handled.Add(f)
            Dim act As Action(Of Form) = Steps(i).Value
            Steps.RemoveAt(i)
            Try
                act(f)
            Catch ex As Exception
                Failure = ex
                f.Close()
            End Try
        Next
    End Sub
End Module
