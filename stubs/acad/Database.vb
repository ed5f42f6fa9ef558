' Stand-in for the host CAD system's drawing database (not the real product): an in-memory drawing
' with ids, transactions, symbol tables, dictionaries, groups and system variables.
Imports Autodesk.AutoCAD.Geometry
Imports Autodesk.AutoCAD.Runtime
Imports Autodesk.AutoCAD.Colors

Namespace Autodesk.AutoCAD.DatabaseServices

    Public Enum OpenMode
        ForRead = 0
        ForWrite = 1
    End Enum

    Public Enum AnnotativeStates
        [False] = 0
        [True] = 1
        NotApplicable = 2
    End Enum

    Public Structure ObjectId
        Friend ReadOnly Value As Integer
        Friend ReadOnly Db As Database
        Friend Sub New(value As Integer, db As Database)
            Me.Value = value : Me.Db = db
        End Sub
        Public Shared ReadOnly Property Null As ObjectId
            Get
                Return New ObjectId
            End Get
        End Property
        Public ReadOnly Property IsNull As Boolean
            Get
                Return Value = 0
            End Get
        End Property
        Public ReadOnly Property Database As Database
            Get
                Return Db
            End Get
        End Property
        Public Function GetObject(mode As OpenMode) As DBObject
            Return Db.TransactionManager.GetObject(Me, mode)
        End Function
        ''' <summary>The object itself, for the stand-in's own use.</summary>
        Friend ReadOnly Property Target As DBObject
            Get
                If Db Is Nothing Then Throw New Exception(ErrorStatus.NullObjectId)
                Return Db.Lookup(Value)
            End Get
        End Property
        Public Overrides Function ToString() As String
            Return "(" & Value & ")"
        End Function
        Public Overrides Function Equals(obj As Object) As Boolean
            Return TypeOf obj Is ObjectId AndAlso CType(obj, ObjectId).Value = Value
        End Function
        Public Overrides Function GetHashCode() As Integer
            Return Value
        End Function
        Public Shared Operator =(a As ObjectId, b As ObjectId) As Boolean
            Return a.Value = b.Value
        End Operator
        Public Shared Operator <>(a As ObjectId, b As ObjectId) As Boolean
            Return a.Value <> b.Value
        End Operator
    End Structure

    Public Structure Handle
        Public ReadOnly Value As Long
        Public Sub New(value As Long)
            Me.Value = value
        End Sub
        Public Overrides Function ToString() As String
            Return Hex(Value)
        End Function
    End Structure

    Public Class ObjectIdCollection
        Inherits List(Of ObjectId)
        Public Sub New()
        End Sub
        Public Sub New(ids As ObjectId())
            MyBase.New(ids)
        End Sub
    End Class

    ''' <summary>
    ''' One drawing. Ids are numbered across all drawings, so an id's number alone finds its object.
    ''' </summary>
    Public Class Database
        Implements IDisposable

        Private Shared _lastId As Integer
        Private ReadOnly _objects As New Dictionary(Of Integer, DBObject)
        Friend ReadOnly SysVars As New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)
        Public ReadOnly Property ObjectContextManager As New ObjectContextManager
        Public ReadOnly Property TransactionManager As TransactionManager
        Public ReadOnly Property BlockTableId As ObjectId
        Public ReadOnly Property LayerTableId As ObjectId
        Public ReadOnly Property TextStyleTableId As ObjectId
        Public ReadOnly Property DimStyleTableId As ObjectId
        Public ReadOnly Property LinetypeTableId As ObjectId
        Public ReadOnly Property ViewTableId As ObjectId
        Public ReadOnly Property NamedObjectsDictionaryId As ObjectId
        Public ReadOnly Property GroupDictionaryId As ObjectId
        Public ReadOnly Property MLeaderStyleDictionaryId As ObjectId
        Public ReadOnly Property LayoutDictionaryId As ObjectId
        ''' <summary>The entity appended last, for the "last" selection.</summary>
        Friend LastEntity As ObjectId

        Public Sub New()
            Me.New(True, False)
        End Sub

        ''' <summary>
        ''' noDocument is ignored here. With buildDefaultDrawing False, every table and dictionary
        ''' id stays null and no system variables are set.
        ''' </summary>
        Public Sub New(buildDefaultDrawing As Boolean, noDocument As Boolean)
            TransactionManager = New TransactionManager(Me)
            If Not buildDefaultDrawing Then Return
            BlockTableId = Add(New BlockTable, Nothing)
            LayerTableId = Add(New LayerTable, Nothing)
            TextStyleTableId = Add(New TextStyleTable, Nothing)
            DimStyleTableId = Add(New DimStyleTable, Nothing)
            LinetypeTableId = Add(New LinetypeTable, Nothing)
            ViewTableId = Add(New ViewTable, Nothing)
            NamedObjectsDictionaryId = Add(New DBDictionary, Nothing)
            Dim nod As DBDictionary = NamedObjectsDictionaryId.Target
            GroupDictionaryId = nod.SetAt("ACAD_GROUP", New DBDictionary)
            MLeaderStyleDictionaryId = nod.SetAt("ACAD_MLEADERSTYLE", New DBDictionary)
            LayoutDictionaryId = nod.SetAt("ACAD_LAYOUT", New DBDictionary)
            CType(MLeaderStyleDictionaryId.Target, DBDictionary).SetAt("Standard", New MLeaderStyle With {.Name = "Standard"})
            CType(LayerTableId.Target, SymbolTable).Add(New LayerTableRecord With {.Name = "0"})
            For Each lt As String In {"ByBlock", "ByLayer", "Continuous"}
                CType(LinetypeTableId.Target, SymbolTable).Add(New LinetypeTableRecord With {.Name = lt})
            Next
            CType(TextStyleTableId.Target, SymbolTable).Add(New TextStyleTableRecord With {.Name = "Standard"})
            CType(DimStyleTableId.Target, SymbolTable).Add(New DimStyleTableRecord With {.Name = "Standard"})
            Dim layouts As DBDictionary = LayoutDictionaryId.Target
            For Each space As String() In {New String() {BlockTableRecord.ModelSpace, "Model"}, New String() {BlockTableRecord.PaperSpace, "Layout1"}}
                Dim btrId As ObjectId = CType(BlockTableId.Target, SymbolTable).Add(New BlockTableRecord With {.Name = space(0)})
                Dim layout As New Layout With {.LayoutName = space(1), .BlockTableRecordId = btrId}
                CType(btrId.Target, BlockTableRecord).LayoutId = layouts.SetAt(space(1), layout)
            Next
            ' Only these seven reducing scales, named "1:1" to "1:100", are created. AutoCAD's
            ' default scale list holds more, including enlarging scales, so a scale name that
            ' exists there may fail here.
            For Each s As Double In {1, 2, 5, 10, 20, 50, 100}
                ObjectContextManager.Scales.Add(New AnnotationScale With {.Name = "1:" & s, .PaperUnits = 1, .DrawingUnits = s})
            Next
            For Each pair As Object() In {
                    New Object() {"TILEMODE", 1S}, New Object() {"CVPORT", 2S}, New Object() {"CLAYER", "0"},
                    New Object() {"TEXTSTYLE", "Standard"}, New Object() {"DIMSTYLE", "Standard"},
                    New Object() {"CMLEADERSTYLE", "Standard"}, New Object() {"DIMSCALE", 1.0},
                    New Object() {"TEXTSIZE", 2.5}, New Object() {"DIMTXT", 2.5}, New Object() {"CANNOSCALE", "1:1"},
                    New Object() {"LUPREC", 4S}, New Object() {"SAVEFIDELITY", 1S}, New Object() {"MENUBAR", 0S},
                    New Object() {"OSNAPCOORD", 2S}, New Object() {"CECOLOR", "BYLAYER"}, New Object() {"CELTYPE", "BYLAYER"},
                    New Object() {"CELTSCALE", 1.0}, New Object() {"CELWEIGHT", -1S}, New Object() {"LTSCALE", 1.0},
                    New Object() {"MEASUREMENT", 1S}, New Object() {"INSUNITS", 4S}}
                SysVars(CStr(pair(0))) = pair(1)
            Next
        End Sub

        Friend Function Add(obj As DBObject, owner As ObjectId) As ObjectId
            Dim id As New ObjectId(Threading.Interlocked.Increment(_lastId), Me)
            obj.Attach(id, owner)
            _objects(id.Value) = obj
            Return id
        End Function

        Friend Function Lookup(value As Integer) As DBObject
            Dim obj As DBObject = Nothing
            If Not _objects.TryGetValue(value, obj) Then Throw New Exception(ErrorStatus.NullObjectId)
            Return obj
        End Function

        ''' <summary>Every live object of the drawing, for scans of the stand-in.</summary>
        Friend Function LiveObjects() As IEnumerable(Of DBObject)
            Return _objects.Values.Where(Function(o) Not o.Erased).ToList()
        End Function

        Friend Function Table(id As ObjectId) As SymbolTable
            Return CType(id.Target, SymbolTable)
        End Function

        ''' <summary>The block of the space new entities go to: paper space on a layout outside a viewport.</summary>
        Public ReadOnly Property CurrentSpaceId As ObjectId
            Get
                Dim paper As Boolean = CInt(SysVars("TILEMODE")) = 0 AndAlso CInt(SysVars("CVPORT")) = 1
                Return Table(BlockTableId)(If(paper, BlockTableRecord.PaperSpace, BlockTableRecord.ModelSpace))
            End Get
        End Property

        Public ReadOnly Property Textstyle As ObjectId
            Get
                Return Table(TextStyleTableId)(CStr(SysVars("TEXTSTYLE")))
            End Get
        End Property

        Public ReadOnly Property Dimstyle As ObjectId
            Get
                Return Table(DimStyleTableId)(CStr(SysVars("DIMSTYLE")))
            End Get
        End Property

        Public ReadOnly Property MLeaderstyle As ObjectId
            Get
                Return CType(MLeaderStyleDictionaryId.Target, DBDictionary).GetAt(CStr(SysVars("CMLEADERSTYLE")))
            End Get
        End Property

        ''' <summary>The current annotation scale, CANNOSCALE.</summary>
        Public Property Cannoscale As AnnotationScale
            Get
                Return ObjectContextManager.Scales.First(Function(t) t.Name = CStr(SysVars("CANNOSCALE")))
            End Get
            Set(value As AnnotationScale)
                SetSysVar("CANNOSCALE", value.Name)
            End Set
        End Property

        ''' <summary>System variables; DIMANNO follows the current dimension style and CANNOSCALEVALUE the current scale.</summary>
        Friend Function GetSysVar(name As String) As Object
            Select Case name.ToUpperInvariant()
                Case "DIMANNO"
                    Return If(CType(Dimstyle.Target, DBObject).Annotative = AnnotativeStates.True, 1S, 0S)
                Case "CANNOSCALEVALUE"
                    Return Cannoscale.Scale
            End Select
            If Not SysVars.ContainsKey(name) Then Throw New Exception(ErrorStatus.InvalidInput)
            Return SysVars(name)
        End Function

        Friend Sub SetSysVar(name As String, value As Object)
            If Not SysVars.ContainsKey(name) Then Throw New Exception(ErrorStatus.InvalidInput)
            Dim old As Object = SysVars(name)
            Dim converted As Object = Convert.ChangeType(value, old.GetType())
            ' Only CLAYER and CANNOSCALE are checked against the drawing. Other values are only
            ' converted to the stored type, so an out-of-range number that AutoCAD would reject is
            ' kept here. Setting TILEMODE also resets CVPORT.
            Select Case name.ToUpperInvariant()
                Case "CLAYER"
                    If Not Table(LayerTableId).Has(CStr(converted)) Then Throw New Exception(ErrorStatus.InvalidInput)
                Case "CANNOSCALE"
                    If Not ObjectContextManager.Scales.Any(Function(t) t.Name = CStr(converted)) Then Throw New Exception(ErrorStatus.InvalidInput)
                Case "TILEMODE"
                    SysVars("CVPORT") = If(CInt(converted) = 0, 1S, 2S)
            End Select
            SysVars(name) = converted
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

    Public Class TransactionManager
        Friend Sub New(db As Database)
        End Sub
        Public Function StartTransaction() As Transaction
            Return New Transaction(Me)
        End Function
        ''' <summary>
        ''' mode and forceOpenOnLockedLayer are ignored, and every open gives the same live object.
        ''' An object opened ForRead can therefore be changed, and one on a locked layer opens for
        ''' write. AutoCAD throws in both cases.
        ''' </summary>
        Public Function GetObject(id As ObjectId, mode As OpenMode, Optional openErased As Boolean = False, Optional forceOpenOnLockedLayer As Boolean = False) As DBObject
            If id.IsNull Then Throw New Exception(ErrorStatus.NullObjectId)
            Dim obj As DBObject = id.Target
            If obj.Erased AndAlso Not openErased Then Throw New Exception(ErrorStatus.WasErased)
            Return obj
        End Function
    End Class

    ''' <summary>Objects change in place; Abort (or Dispose without Commit) erases the objects the transaction created.</summary>
    Public Class Transaction
        Implements IDisposable
        Private ReadOnly _tm As TransactionManager
        Private ReadOnly _created As New List(Of DBObject)
        Private _done As Boolean
        Friend Sub New(tm As TransactionManager)
            _tm = tm
        End Sub
        Public Function GetObject(id As ObjectId, mode As OpenMode, Optional openErased As Boolean = False, Optional forceOpenOnLockedLayer As Boolean = False) As DBObject
            Return _tm.GetObject(id, mode, openErased)
        End Function
        Public Sub AddNewlyCreatedDBObject(obj As DBObject, add As Boolean)
            If add Then _created.Add(obj)
        End Sub
        Public Sub Commit()
            _done = True
        End Sub
        Public Sub Abort()
            If Not _done Then
                For Each obj As DBObject In _created
                    obj.Erased = True
                Next
            End If
            _done = True
        End Sub
        Public Sub Dispose() Implements IDisposable.Dispose
            Abort()
        End Sub
    End Class

    Public MustInherit Class DBObject
        Implements IDisposable
        Private _id As ObjectId
        Private _owner As ObjectId
        Private _annotative As AnnotativeStates = AnnotativeStates.False
        Friend Erased As Boolean
        ''' <summary>Extended data per application: the type codes and the values, as the COM side sets them.</summary>
        Friend ReadOnly XData As New Dictionary(Of String, Object())(StringComparer.OrdinalIgnoreCase)

        Friend Sub Attach(id As ObjectId, owner As ObjectId)
            _id = id : _owner = owner
        End Sub
        Public ReadOnly Property ObjectId As ObjectId
            Get
                Return _id
            End Get
        End Property
        Public ReadOnly Property OwnerId As ObjectId
            Get
                Return _owner
            End Get
        End Property
        Public ReadOnly Property Database As Database
            Get
                Return _id.Db
            End Get
        End Property
        Public ReadOnly Property Handle As Handle
            Get
                ' The handle is the id's own number, which is counted across all drawings in this
                ' stub. In AutoCAD, handles are kept per drawing and are separate from session
                ' ids.
                Return New Handle(_id.Value)
            End Get
        End Property
        ''' <summary>Only text, dimensions, leaders, blocks and their styles can be annotative.</summary>
        Protected Overridable ReadOnly Property CanBeAnnotative As Boolean
            Get
                Return False
            End Get
        End Property
        Public Property Annotative As AnnotativeStates
            Get
                Return If(CanBeAnnotative, _annotative, AnnotativeStates.NotApplicable)
            End Get
            Set(value As AnnotativeStates)
                If Not CanBeAnnotative Then Throw New Exception(ErrorStatus.NotApplicable)
                _annotative = value
            End Set
        End Property
        Public Sub [Erase]()
            [Erase](True)
        End Sub
        Public Sub [Erase](flag As Boolean)
            Erased = flag
        End Sub
        ''' <summary>
        ''' Does nothing here because open modes are not tracked. In AutoCAD, this call is what
        ''' allows a read-opened object to be modified.
        ''' </summary>
        Public Sub UpgradeOpen()
        End Sub
        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
        Public Shared Function FromAcadObject(acadObject As Object) As ObjectId
            Return CType(acadObject, Autodesk.AutoCAD.Interop.Common.AcadObject).Id
        End Function
        Public Shared Operator =(a As DBObject, b As DBObject) As Boolean
            Return a Is b
        End Operator
        Public Shared Operator <>(a As DBObject, b As DBObject) As Boolean
            Return a IsNot b
        End Operator
    End Class

    Public MustInherit Class SymbolTable
        Inherits DBObject
        Implements IEnumerable
        Private ReadOnly _ids As New List(Of ObjectId)
        Friend Function Find(name As String) As ObjectId
            For Each id As ObjectId In _ids
                If Not id.Target.Erased AndAlso String.Equals(CType(id.Target, SymbolTableRecord).Name, name, StringComparison.OrdinalIgnoreCase) Then Return id
            Next
            Return ObjectId.Null
        End Function
        Public Function Has(name As String) As Boolean
            Return Not Find(name).IsNull
        End Function
        Public Function Has(id As ObjectId) As Boolean
            Return _ids.Contains(id) AndAlso Not id.Target.Erased
        End Function
        Default Public ReadOnly Property Item(name As String) As ObjectId
            Get
                Dim id As ObjectId = Find(name)
                If id.IsNull Then Throw New Exception(ErrorStatus.KeyNotFound)
                Return id
            End Get
        End Property
        Public Function Add(record As SymbolTableRecord) As ObjectId
            If Has(record.Name) Then Throw New Exception(ErrorStatus.DuplicateKey)
            Dim id As ObjectId = Database.Add(record, ObjectId)
            _ids.Add(id)
            Return id
        End Function
        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return _ids.Where(Function(id) Not id.Target.Erased).ToList().GetEnumerator()
        End Function
    End Class

    Public Class BlockTable
        Inherits SymbolTable
    End Class
    Public Class LayerTable
        Inherits SymbolTable
    End Class
    Public Class TextStyleTable
        Inherits SymbolTable
    End Class
    Public Class DimStyleTable
        Inherits SymbolTable
    End Class
    Public Class LinetypeTable
        Inherits SymbolTable
    End Class
    Public Class ViewTable
        Inherits SymbolTable
    End Class

    Public MustInherit Class SymbolTableRecord
        Inherits DBObject
        Public Property Name As String = ""
    End Class

    Public Class BlockTableRecord
        Inherits SymbolTableRecord
        Implements IEnumerable
        Public Const ModelSpace As String = "*Model_Space"
        Public Const PaperSpace As String = "*Paper_Space"
        Private ReadOnly _entities As New List(Of ObjectId)
        Public Property LayoutId As ObjectId
        Public Property PathName As String = ""
        Public Property Origin As Point3d
        ''' <summary>A viewport gets the next free number, from 2.</summary>
        Public Function AppendEntity(entity As Entity) As ObjectId
            Dim viewport As Viewport = TryCast(entity, Viewport)
            If viewport IsNot Nothing AndAlso viewport.Number = 0 Then
                viewport.Number = Math.Max(1, Database.LiveObjects().OfType(Of Viewport)().Select(Function(v) v.Number).DefaultIfEmpty(0).Max()) + 1
            End If
            Dim id As ObjectId = Database.Add(entity, ObjectId)
            _entities.Add(id)
            Database.LastEntity = id
            Return id
        End Function
        Public ReadOnly Property IsLayout As Boolean
            Get
                Return Not LayoutId.IsNull
            End Get
        End Property
        Public ReadOnly Property IsAnonymous As Boolean
            Get
                Return Name.StartsWith("*") AndAlso Not IsLayout
            End Get
        End Property
        Public ReadOnly Property IsFromExternalReference As Boolean
            Get
                Return PathName <> ""
            End Get
        End Property
        Public Function GetBlockReferenceIds(directOnly As Boolean, includeErased As Boolean) As ObjectIdCollection
            ' directOnly and includeErased are ignored. Only references that are not erased are
            ' returned, found by a scan of the whole drawing, even when includeErased is True.
            Dim me_ As ObjectId = ObjectId
            Return New ObjectIdCollection(Database.LiveObjects().OfType(Of BlockReference)().
                Where(Function(r) r.BlockTableRecord = me_).Select(Function(r) r.ObjectId).ToArray())
        End Function
        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return _entities.Where(Function(id) Not id.Target.Erased).ToList().GetEnumerator()
        End Function
    End Class

    Public Class LayerTableRecord
        Inherits SymbolTableRecord
        Public Property Color As Color = Color.FromColorIndex(ColorMethod.ByAci, 7)
    End Class

    Public Class TextStyleTableRecord
        Inherits SymbolTableRecord
        Public Property TextSize As Double
        Protected Overrides ReadOnly Property CanBeAnnotative As Boolean
            Get
                Return True
            End Get
        End Property
    End Class

    Public Class DimStyleTableRecord
        Inherits SymbolTableRecord
        Protected Overrides ReadOnly Property CanBeAnnotative As Boolean
            Get
                Return True
            End Get
        End Property
    End Class

    Public Class LinetypeTableRecord
        Inherits SymbolTableRecord
    End Class

    Public Class ViewTableRecord
        Inherits SymbolTableRecord
        Public Property CenterPoint As Point2d
        Public Property Height As Double = 1
        Public Property Width As Double = 1
    End Class

    Public Structure DBDictionaryEntry
        Public ReadOnly Key As String
        Public ReadOnly Value As ObjectId
        Friend Sub New(key As String, value As ObjectId)
            Me.Key = key : Me.Value = value
        End Sub
    End Structure

    ''' <summary>Named entries in insertion order; SetAt("*", ...) names an anonymous entry "*A1", "*A2" ...</summary>
    Public Class DBDictionary
        Inherits DBObject
        Implements IEnumerable
        Private ReadOnly _entries As New List(Of DBDictionaryEntry)
        Private _anonymous As Integer
        Private Function IndexOf(key As String) As Integer
            Return _entries.FindIndex(Function(e) String.Equals(e.Key, key, StringComparison.OrdinalIgnoreCase) AndAlso Not e.Value.Target.Erased)
        End Function
        Public Function SetAt(key As String, value As DBObject) As ObjectId
            If key = "*" Then
                Do
                    _anonymous += 1
                    key = "*A" & _anonymous
                Loop While Contains(key)
            End If
            Dim id As ObjectId = If(value.ObjectId.IsNull, Database.Add(value, ObjectId), value.ObjectId)
            Dim i As Integer = IndexOf(key)
            If i >= 0 Then _entries.RemoveAt(i)
            _entries.Add(New DBDictionaryEntry(key, id))
            Return id
        End Function
        Public Function GetAt(key As String) As ObjectId
            Dim i As Integer = IndexOf(key)
            If i < 0 Then Throw New Exception(ErrorStatus.KeyNotFound)
            Return _entries(i).Value
        End Function
        Public Function Contains(key As String) As Boolean
            Return IndexOf(key) >= 0
        End Function
        Public Sub Remove(key As String)
            Dim i As Integer = IndexOf(key)
            If i < 0 Then Throw New Exception(ErrorStatus.KeyNotFound)
            _entries.RemoveAt(i)
        End Sub
        Friend Function NameAt(id As ObjectId) As String
            Return _entries.FirstOrDefault(Function(e) e.Value = id).Key
        End Function
        Public ReadOnly Property Count As Integer
            Get
                Return _entries.Where(Function(e) Not e.Value.Target.Erased).Count()
            End Get
        End Property
        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return _entries.Where(Function(e) Not e.Value.Target.Erased).ToList().GetEnumerator()
        End Function
    End Class

    Public Class Group
        Inherits DBObject
        Private ReadOnly _ids As New List(Of ObjectId)
        Public Property Description As String = ""
        Public Property Selectable As Boolean = True
        Public Sub New()
        End Sub
        Public Sub New(description As String, selectable As Boolean)
            Me.Description = description : Me.Selectable = selectable
        End Sub
        Public ReadOnly Property Name As String
            Get
                Return CType(OwnerId.Target, DBDictionary).NameAt(ObjectId)
            End Get
        End Property
        Public ReadOnly Property IsAnonymous As Boolean
            Get
                Return Name.StartsWith("*")
            End Get
        End Property
        Public Sub Append(id As ObjectId)
            If Not _ids.Contains(id) Then _ids.Add(id)
        End Sub
        Public Sub Append(ids As ObjectIdCollection)
            For Each id As ObjectId In ids
                Append(id)
            Next
        End Sub
        Public ReadOnly Property NumEntities As Integer
            Get
                Return GetAllEntityIds().Length
            End Get
        End Property
        Public Function GetAllEntityIds() As ObjectId()
            Return _ids.Where(Function(id) Not id.Target.Erased).ToArray()
        End Function
    End Class

    Public Class MLeaderStyle
        Inherits DBObject
        Public Property Name As String = ""
        Public Property TextColor As Color = Color.FromColorIndex(ColorMethod.ByBlock, 0)
        Public Property TextHeight As Double = 4
        Protected Overrides ReadOnly Property CanBeAnnotative As Boolean
            Get
                Return True
            End Get
        End Property
    End Class

    Public Class Layout
        Inherits DBObject
        Public Property LayoutName As String = ""
        Public Property BlockTableRecordId As ObjectId
    End Class

    Public Class ObjectContext
        Public Property Name As String = ""
    End Class

    Public Class AnnotationScale
        Inherits ObjectContext
        Public Property PaperUnits As Double = 1
        Public Property DrawingUnits As Double = 1
        ''' <summary>Paper units per drawing unit: 0.01 for 1:100.</summary>
        Public ReadOnly Property Scale As Double
            Get
                Return PaperUnits / DrawingUnits
            End Get
        End Property
    End Class

    Public Class ObjectContextCollection
        Inherits List(Of ObjectContext)
    End Class

    ''' <summary>The drawing's contexts: only its annotation scales.</summary>
    Public Class ObjectContextManager
        Friend ReadOnly Scales As New ObjectContextCollection
        Public Function GetContextCollection(collectionName As String) As ObjectContextCollection
            If collectionName <> "ACDB_ANNOTATIONSCALES" Then Throw New Exception(ErrorStatus.KeyNotFound)
            Return Scales
        End Function
    End Class

    Public Enum FindFileHint
        [Default] = 0
    End Enum

    ''' <summary>Where the host keeps its files, and its file search over the support path.</summary>
    Public Class HostApplicationServices
        Private Shared ReadOnly _current As New HostApplicationServices
        Public Shared ReadOnly Property Current As HostApplicationServices
            Get
                Return _current
            End Get
        End Property
        Public Shared ReadOnly Property WorkingDatabase As Database
            Get
                ' Always the active document's database. In AutoCAD, WorkingDatabase can also be
                ' set to another database, and this stub has no setter.
                Return Autodesk.AutoCAD.ApplicationServices.Application.DocumentManager.MdiActiveDocument.Database
            End Get
        End Property
        Public ReadOnly Property RoamableRootFolder As String
            Get
                Return Autodesk.AutoCAD.ApplicationServices.HostFolders.Roamable
            End Get
        End Property
        ''' <summary>A path that exists is itself; a name is looked for, ignoring case as the host does, in each support folder.</summary>
        Public Function FindFile(fileName As String, database As Database, hint As FindFileHint) As String
            ' database and hint are ignored. Only a rooted existing path or the support folders
            ' are tried, so a file in the drawing's own folder or the current directory is not
            ' found as it can be in AutoCAD.
            If IO.Path.IsPathRooted(fileName) AndAlso IO.File.Exists(fileName) Then Return fileName
            For Each folder As String In Autodesk.AutoCAD.ApplicationServices.HostFolders.SupportPath.Split(";"c)
                Dim found As String = Autodesk.AutoCAD.ApplicationServices.HostFolders.FindIgnoringCase(folder, fileName)
                If found IsNot Nothing Then Return found
            Next
            Throw New Exception(ErrorStatus.FileNotFound)
        End Function
    End Class

    Public Enum PlotType
        Layout = 5
    End Enum

    Public Enum PlotRotation
        Degrees000 = 0
    End Enum

    Public Enum PlotPaperUnit
        Millimeters = 1
    End Enum

End Namespace
