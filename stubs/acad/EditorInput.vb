' Stand-in for the host CAD system's command-line editor (not the real product). Output goes to
' standard output; every prompt writes its message and reads one line of typed input: a point as
' "x,y" or "x,y,z", a selection as "all", "last" or handles (a blank line ends it), a keyword, or
' a blank line for Enter. The end of input cancels.
Imports Autodesk.AutoCAD.Geometry
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.ApplicationServices

Namespace Autodesk.AutoCAD.EditorInput

    Public Enum PromptStatus
        None = 5000
        OK = 5100
        Keyword = -5005
        [Error] = -5001
        Cancel = -5002
    End Enum

    Public Enum SamplerStatus
        OK = 0
        NoChange = 1
        Cancel = 2
    End Enum

    <Flags>
    Public Enum UserInputControls
        Accept3dCoordinates = &H80
        NullResponseAccepted = 1
        NoNegativeResponseAccepted = 4
    End Enum

    Public Class KeywordCollection
        Inherits List(Of String)
        ''' <summary>Each keyword with the short form it may be typed as: "End" with "E" from "終了(E)".</summary>
        Friend ReadOnly Shortcuts As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
        Public Overloads Sub Add(globalName As String)
            MyBase.Add(globalName)
        End Sub
        Friend Function Match(input As String) As String
            For Each k As String In Me
                If String.Equals(k, input, StringComparison.OrdinalIgnoreCase) Then Return k
            Next
            Dim found As String = Nothing
            Shortcuts.TryGetValue(input, found)
            Return found
        End Function
    End Class

    Public Class PromptOptions
        Public Property Message As String = ""
        Public Property AllowNone As Boolean
        Public ReadOnly Property Keywords As New KeywordCollection
        Public Sub New(message As String)
            Me.Message = message
        End Sub
        ''' <summary>"text [終了(E)/...]: " with global names "End ...": each bracketed word's letters in parentheses become its shortcut.</summary>
        Public Sub SetMessageAndKeywords(messageAndKeywords As String, globalKeywords As String)
            Message = messageAndKeywords
            Dim globals As String() = globalKeywords.Split(" "c)
            Keywords.Clear()
            Keywords.AddRange(globals)
            Dim open As Integer = messageAndKeywords.LastIndexOf("["c), close As Integer = messageAndKeywords.LastIndexOf("]"c)
            If open < 0 OrElse close < open Then Return
            Dim locals As String() = messageAndKeywords.Substring(open + 1, close - open - 1).Split("/"c)
            For i As Integer = 0 To Math.Min(locals.Length, globals.Length) - 1
                Dim m = System.Text.RegularExpressions.Regex.Match(locals(i), "\(([^)]+)\)")
                If m.Success Then Keywords.Shortcuts(m.Groups(1).Value) = globals(i)
            Next
        End Sub
    End Class

    Public Class PromptPointOptions
        Inherits PromptOptions
        Public Property UseBasePoint As Boolean
        Public Property BasePoint As Point3d
        Public Sub New(message As String)
            MyBase.New(message)
        End Sub
    End Class

    Public Class PromptStringOptions
        Inherits PromptOptions
        Public Sub New(message As String)
            MyBase.New(message)
        End Sub
    End Class

    Public Class PromptEntityOptions
        Inherits PromptOptions
        Public Sub New(message As String)
            MyBase.New(message)
        End Sub
    End Class

    Public Class PromptSelectionOptions
        Public Property MessageForAdding As String = "オブジェクトを選択: "
        Public Property SingleOnly As Boolean
    End Class

    Public Class JigPromptPointOptions
        Inherits PromptPointOptions
        Public Property UserInputControls As UserInputControls
        Public Sub New()
            MyBase.New("")
        End Sub
    End Class

    Public Class PromptResult
        Public Property Status As PromptStatus
        Public Property StringResult As String = ""
    End Class

    Public Class PromptPointResult
        Inherits PromptResult
        Public Property Value As Point3d
    End Class

    Public Class PromptEntityResult
        Inherits PromptResult
        Public Property ObjectId As ObjectId
    End Class

    Public Class SelectedObject
        Public ReadOnly Property ObjectId As ObjectId
        Friend Sub New(id As ObjectId)
            ObjectId = id
        End Sub
    End Class

    Public Class SelectionSet
        Implements IEnumerable
        Private ReadOnly _ids As List(Of ObjectId)
        Friend Sub New(ids As List(Of ObjectId))
            _ids = ids
        End Sub
        Public ReadOnly Property Count As Integer
            Get
                Return _ids.Count
            End Get
        End Property
        Default Public ReadOnly Property Item(index As Integer) As SelectedObject
            Get
                Return New SelectedObject(_ids(index))
            End Get
        End Property
        Public Function GetObjectIds() As ObjectId()
            Return _ids.ToArray()
        End Function
        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return _ids.Select(Function(id) New SelectedObject(id)).GetEnumerator()
        End Function
    End Class

    Public Class PromptSelectionResult
        Inherits PromptResult
        Public Property Value As SelectionSet
    End Class

    Public Class SelectionFilter
        Friend ReadOnly Values As TypedValue()
        Public Sub New(values As TypedValue())
            Me.Values = values
        End Sub
    End Class

    Public Class Editor
        Private ReadOnly _document As Document
        Private _view As ViewTableRecord
        Friend Sub New(document As Document)
            _document = document
        End Sub

        Public Sub WriteMessage(message As String, ParamArray parameter As Object())
            Console.Out.Write(If(parameter.Length > 0, String.Format(message, parameter), message))
            Console.Out.Flush()
        End Sub

        ''' <summary>A typed point, or a keyword; Enter gives None where allowed, else asks again.</summary>
        Friend Function AcquirePoint(options As PromptPointOptions, allowNone As Boolean) As PromptPointResult
            Do
                Dim line As String = Host.Prompt(options.Message)
                If line Is Nothing Then Return New PromptPointResult With {.Status = PromptStatus.Cancel}
                line = line.Trim()
                If line = "" Then
                    If allowNone Then Return New PromptPointResult With {.Status = PromptStatus.None}
                    Continue Do
                End If
                Dim keyword As String = options.Keywords.Match(line)
                If keyword IsNot Nothing Then Return New PromptPointResult With {.Status = PromptStatus.Keyword, .StringResult = keyword}
                Dim parts As String() = line.Split(","c)
                Dim xyz(2) As Double
                If parts.Length >= 2 AndAlso parts.Length <= 3 AndAlso
                        parts.Select(Function(p, i) Double.TryParse(p, Globalization.NumberStyles.Float, Globalization.CultureInfo.InvariantCulture, xyz(i))).All(Function(ok) ok) Then
                    Return New PromptPointResult With {.Status = PromptStatus.OK, .Value = New Point3d(xyz(0), xyz(1), xyz(2))}
                End If
                WriteMessage(vbLf & "点またはオプション キーワードが必要です。")
            Loop
        End Function

        Public Function GetPoint(message As String) As PromptPointResult
            Return GetPoint(New PromptPointOptions(message))
        End Function
        Public Function GetPoint(options As PromptPointOptions) As PromptPointResult
            Return AcquirePoint(options, options.AllowNone)
        End Function

        Public Function GetString(message As String) As PromptResult
            Return GetString(New PromptStringOptions(message))
        End Function
        Public Function GetString(options As PromptStringOptions) As PromptResult
            Dim line As String = Host.Prompt(options.Message)
            If line Is Nothing Then Return New PromptResult With {.Status = PromptStatus.Cancel}
            Return New PromptResult With {.Status = PromptStatus.OK, .StringResult = line}
        End Function

        ''' <summary>One object by handle or "last".</summary>
        Public Function GetEntity(message As String) As PromptEntityResult
            Return GetEntity(New PromptEntityOptions(message))
        End Function
        Public Function GetEntity(options As PromptEntityOptions) As PromptEntityResult
            Do
                Dim line As String = Host.Prompt(options.Message)
                If line Is Nothing Then Return New PromptEntityResult With {.Status = PromptStatus.Cancel}
                If line.Trim() = "" Then
                    If options.AllowNone Then Return New PromptEntityResult With {.Status = PromptStatus.None}
                    Continue Do
                End If
                Dim found As List(Of ObjectId) = Pick(line, Nothing)
                If found.Count = 1 Then Return New PromptEntityResult With {.Status = PromptStatus.OK, .ObjectId = found(0)}
                WriteMessage(vbLf & "オブジェクトが選択されていません。")
            Loop
        End Function

        Public Function GetSelection() As PromptSelectionResult
            Return GetSelection(New PromptSelectionOptions, Nothing)
        End Function
        Public Function GetSelection(filter As SelectionFilter) As PromptSelectionResult
            Return GetSelection(New PromptSelectionOptions, filter)
        End Function
        ''' <summary>Lines of "all", "last" or handles add visible entities of the current space that pass the filter, until a blank line (or the first line that selects, with SingleOnly).</summary>
        Public Function GetSelection(options As PromptSelectionOptions, filter As SelectionFilter) As PromptSelectionResult
            Dim picked As New List(Of ObjectId)
            Do
                Dim line As String = Host.Prompt(options.MessageForAdding)
                If line Is Nothing Then Return New PromptSelectionResult With {.Status = PromptStatus.Cancel}
                If line.Trim() = "" Then Exit Do
                Dim found As List(Of ObjectId) = Pick(line, filter)
                Dim added As Integer = 0
                For Each id As ObjectId In found
                    If Not picked.Contains(id) Then picked.Add(id) : added += 1
                Next
                WriteMessage(found.Count & " 個を検出" & If(found.Count <> added, "、" & found.Count - added & " 個は重複", "") & "、合計 " & picked.Count & vbLf)
                If options.SingleOnly AndAlso picked.Count > 0 Then Exit Do
            Loop
            If picked.Count = 0 Then Return New PromptSelectionResult With {.Status = PromptStatus.Error}
            Return New PromptSelectionResult With {.Status = PromptStatus.OK, .Value = New SelectionSet(picked)}
        End Function

        ''' <summary>The visible entities of the current space that one line of selection input names.</summary>
        Private Function Pick(line As String, filter As SelectionFilter) As List(Of ObjectId)
            Dim db As Database = _document.Database
            Dim space As BlockTableRecord = db.CurrentSpaceId.Target
            Dim candidates As List(Of ObjectId) = space.Cast(Of ObjectId)().Where(Function(id) CType(id.Target, Entity).Visible).ToList()
            Dim words As String() = line.Trim().Split({" "c, ","c}, StringSplitOptions.RemoveEmptyEntries)
            Dim result As New List(Of ObjectId)
            For Each word As String In words
                Select Case word.ToLowerInvariant()
                    Case "all"
                        result.AddRange(candidates)
                    Case "last"
                        result.AddRange(candidates.Where(Function(id) id = db.LastEntity))
                    Case Else
                        result.AddRange(candidates.Where(Function(id) String.Equals(id.Target.Handle.ToString(), word, StringComparison.OrdinalIgnoreCase)))
                End Select
            Next
            Return result.Where(Function(id) Passes(CType(id.Target, Entity), filter)).ToList()
        End Function

        ''' <summary>Code 0 is a comma list of DXF names, ignoring case.</summary>
        Private Shared Function Passes(entity As Entity, filter As SelectionFilter) As Boolean
            If filter Is Nothing Then Return True
            ' Only entries with DXF code 0 are tested, and only by exact name, ignoring case.
            ' Entries with any other code, such as layer (8), let every entity through. AutoCAD's
            ' selection filter tests every code and matches code 0 against wildcard patterns such
            ' as "*LINE".
            For Each tv As TypedValue In filter.Values
                Dim names As String() = CStr(tv.Value).Split(","c).Select(Function(s) s.Trim()).ToArray()
                If tv.TypeCode = DxfCode.Start AndAlso Not names.Any(Function(n) String.Equals(n, entity.DxfName, StringComparison.OrdinalIgnoreCase)) Then Return False
            Next
            Return True
        End Function

        ''' <summary>One line a call: the jig samples it and, when it changed, updates.</summary>
        Public Function Drag(jig As Jig) As PromptResult
            Dim prompts As New JigPrompts(Me)
            Dim status As SamplerStatus = jig.CallSampler(prompts)
            If status = SamplerStatus.OK Then jig.CallUpdate()
            Return prompts.Last
        End Function

        ''' <summary>Inside a layout viewport, that viewport's view.</summary>
        Private Function ActiveViewport() As Viewport
            Dim db As Database = _document.Database
            If CInt(db.SysVars("TILEMODE")) <> 0 OrElse CInt(db.SysVars("CVPORT")) = 1 Then Return Nothing
            Return db.LiveObjects().OfType(Of Viewport)().FirstOrDefault(Function(v) v.Number = CInt(db.SysVars("CVPORT")))
        End Function

        Public Function GetCurrentView() As ViewTableRecord
            Dim vp As Viewport = ActiveViewport()
            If vp IsNot Nothing Then Return New ViewTableRecord With {.CenterPoint = vp.ViewCenter, .Height = vp.ViewHeight, .Width = vp.ViewHeight * vp.Width / vp.Height}
            ' Until SetCurrentView is called, model space reports a fixed 420 by 297 view centred
            ' at (210, 148.5), whatever the drawing holds. AutoCAD returns the view actually on
            ' screen.
            If _view Is Nothing Then _view = New ViewTableRecord With {.Height = 297, .Width = 420, .CenterPoint = New Point2d(210, 148.5)}
            Return New ViewTableRecord With {.CenterPoint = _view.CenterPoint, .Height = _view.Height, .Width = _view.Width}
        End Function
        Public Sub SetCurrentView(value As ViewTableRecord)
            Dim vp As Viewport = ActiveViewport()
            If vp IsNot Nothing Then
                vp.ViewCenter = value.CenterPoint : vp.ViewHeight = value.Height
                Return
            End If
            _view = New ViewTableRecord With {.CenterPoint = value.CenterPoint, .Height = value.Height, .Width = value.Width}
        End Sub
    End Class

    Public Class JigPrompts
        Private ReadOnly _editor As Editor
        Friend Last As PromptResult = New PromptResult With {.Status = PromptStatus.Cancel}
        Friend Sub New(editor As Editor)
            _editor = editor
        End Sub
        Public Function AcquirePoint(options As JigPromptPointOptions) As PromptPointResult
            Dim result As PromptPointResult = _editor.AcquirePoint(options, (options.UserInputControls And UserInputControls.NullResponseAccepted) <> 0)
            Last = result
            Return result
        End Function
    End Class

    Public MustInherit Class Jig
        Protected MustOverride Function Sampler(prompts As JigPrompts) As SamplerStatus
        Protected MustOverride Function Update() As Boolean
        Friend Function CallSampler(prompts As JigPrompts) As SamplerStatus
            Return Sampler(prompts)
        End Function
        Friend Function CallUpdate() As Boolean
            Return Update()
        End Function
    End Class

    Public MustInherit Class EntityJig
        Inherits Jig
        Private ReadOnly _entity As Entity
        Protected Sub New(entity As Entity)
            _entity = entity
        End Sub
        Protected ReadOnly Property Entity As Entity
            Get
                Return _entity
            End Get
        End Property
    End Class

End Namespace
