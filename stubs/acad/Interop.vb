' Stand-in for the host CAD system's COM automation side (not the real product): plain classes over
' the same in-memory drawings. Where the add-in declares an "I..." type, that name is the base class.
Imports System.IO
Imports System.Xml
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.Interop.Common

Namespace Autodesk.AutoCAD.Interop

    Public Class AcadApplication
        Public ReadOnly Property Preferences As New AcadPreferences
        Public ReadOnly Property MenuGroups As New AcadMenuGroups
        Public ReadOnly Property MenuBar As New AcadMenuBar
        Friend Sub New()
        End Sub
        Public ReadOnly Property ActiveDocument As AcadDocument
            Get
                Return Application.DocumentManager.MdiActiveDocument.AcadDocument
            End Get
        End Property
        Public ReadOnly Property Caption As String
            Get
                Return "AutoCAD 2009 - [" & Application.DocumentManager.MdiActiveDocument.Name & "]"
            End Get
        End Property
        Public ReadOnly Property Name As String = "AutoCAD"
        Public ReadOnly Property Version As String = "17.2s"
        Public ReadOnly Property LocaleId As Integer = 1041
        ''' <summary>
        ''' HWND is fixed at 0 in this stub, while AutoCAD gives the handle of its main window.
        ''' </summary>
        Public ReadOnly Property HWND As Integer = 0
        ''' <summary>The folder of the host program.</summary>
        Public ReadOnly Property Path As String
            Get
                Return IO.Path.GetDirectoryName(GetType(AcadApplication).Assembly.Location)
            End Get
        End Property
        ''' <summary>
        ''' Update does nothing in this stub, while AutoCAD uses it to refresh its application
        ''' window.
        ''' </summary>
        Public Sub Update()
        End Sub
        Public Sub ZoomWindow(lowerLeft As Object, upperRight As Object)
            Dim ll As Double() = CType(lowerLeft, Double()), ur As Double() = CType(upperRight, Double())
            Dim ed As Autodesk.AutoCAD.EditorInput.Editor = Application.DocumentManager.MdiActiveDocument.Editor
            Dim view As ViewTableRecord = ed.GetCurrentView()
            view.CenterPoint = New Autodesk.AutoCAD.Geometry.Point2d((ll(0) + ur(0)) / 2, (ll(1) + ur(1)) / 2)
            view.Width = Math.Abs(ur(0) - ll(0)) : view.Height = Math.Abs(ur(1) - ll(1))
            ed.SetCurrentView(view)
        End Sub
        ''' <summary>
        ''' ZoomAll, ZoomExtents, ZoomPrevious and ZoomScaled have empty bodies in this stub and
        ''' leave the view as it is, while in AutoCAD each of them changes the current view.
        ''' </summary>
        Public Sub ZoomAll()
        End Sub
        Public Sub ZoomExtents()
        End Sub
        Public Sub ZoomPrevious()
        End Sub
        Public Sub ZoomScaled(scale As Double, scaleType As AcZoomScaleType)
        End Sub
        ''' <summary>
        ''' Only ObjectDBX prog IDs give an object in this stub and every other ID throws, while
        ''' AutoCAD creates the object for any registered prog ID.
        ''' </summary>
        Public Function GetInterfaceObject(progId As String) As Object
            If progId.StartsWith("ObjectDBX.AxDbDocument") Then Return New AxDbDocument
            Throw New Global.System.Runtime.InteropServices.COMException("Problem in loading application")
        End Function
    End Class

    Public Class AcadPreferences
        Public ReadOnly Property Profiles As New AcadPreferencesProfiles
        Public ReadOnly Property Files As New AcadPreferencesFiles
        Public ReadOnly Property Display As New AcadPreferencesDisplay
    End Class

    Public Class AcadPreferencesProfiles
        Public ReadOnly Property ActiveProfile As String = HostFolders.ProfileName
    End Class

    ''' <summary>The profile's folders and files, kept in its registry key.</summary>
    Public Class AcadPreferencesFiles
        Public Property SupportPath As String
            Get
                Return HostFolders.SupportPath
            End Get
            Set(value As String)
                HostFolders.SupportPath = value
            End Set
        End Property
        Public Property TemplateDwgPath As String
            Get
                Return HostFolders.Pref("TemplatePath", HostFolders.Roamable & "Template")
            End Get
            Set(value As String)
                HostFolders.Pref("TemplatePath", Nothing) = value
            End Set
        End Property
        Public Property PrinterStyleSheetPath As String
            Get
                Return HostFolders.Pref("PrinterStyleSheetDir", HostFolders.Roamable & "Plot Styles")
            End Get
            Set(value As String)
                HostFolders.Pref("PrinterStyleSheetDir", Nothing) = value
            End Set
        End Property
        Public Property QNewTemplateFile As String
            Get
                Return HostFolders.Pref("QnewTemplate", "")
            End Get
            Set(value As String)
                HostFolders.Pref("QnewTemplate", Nothing) = value
            End Set
        End Property
        Public Property HelpFilePath As String
            Get
                Return HostFolders.Pref("HelpFile", "")
            End Get
            Set(value As String)
                HostFolders.Pref("HelpFile", Nothing) = value
            End Set
        End Property
    End Class

    Public Class AcadPreferencesDisplay
        Public Property GraphicsWinModelBackgrndColor As UInt32 = 0
        Public Property ModelCrosshairColor As UInt32 = &HFFFFFFUI
        Public Property GraphicsWinLayoutBackgrndColor As UInt32 = &HFFFFFFUI
        Public Property LayoutCrosshairColor As UInt32 = 0
    End Class

    Public Class AcadUtility
    End Class

    Public Class AcadDocument
        Private ReadOnly _document As Document
        Public ReadOnly Property Utility As New AcadUtility
        Public ReadOnly Property PlotConfigurations As New AcadPlotConfigurations
        Friend Sub New(document As Document)
            _document = document
        End Sub
        Public ReadOnly Property Application As AcadApplication
            Get
                Return CType(ApplicationServices.Application.AcadApplication, AcadApplication)
            End Get
        End Property
        Public ReadOnly Property Dictionaries As New AcadDictionaries(Me)
        Friend ReadOnly Property Database As Database
            Get
                Return _document.Database
            End Get
        End Property
        Public ReadOnly Property ModelSpace As AcadBlock
            Get
                Return New AcadBlock(CType(Database.BlockTableId.Target, SymbolTable)(BlockTableRecord.ModelSpace))
            End Get
        End Property
        Public ReadOnly Property PaperSpace As AcadBlock
            Get
                Return New AcadBlock(CType(Database.BlockTableId.Target, SymbolTable)(BlockTableRecord.PaperSpace))
            End Get
        End Property
        Public Function ObjectIdToObject(objectId As Integer) As AcadObject
            Return AcadObject.Wrap(Database.Lookup(objectId))
        End Function
        ''' <summary>True inside a layout viewport (CVPORT other than 1).</summary>
        Public Property MSpace As Boolean
            Get
                Return CInt(Database.SysVars("CVPORT")) <> 1
            End Get
            Set(value As Boolean)
                If Not value Then
                    Database.SysVars("CVPORT") = 1S
                ElseIf Not MSpace Then
                    Dim first As Viewport = Database.LiveObjects().OfType(Of Viewport)().FirstOrDefault(Function(v) v.Number > 1)
                    If first Is Nothing Then Throw New Global.System.Runtime.InteropServices.COMException("No active viewport")
                    Database.SysVars("CVPORT") = CShort(first.Number)
                End If
            End Set
        End Property
        Public Property ActivePViewport As AcadPViewport
            Get
                Dim number As Integer = CInt(Database.SysVars("CVPORT"))
                Return AcadObject.Wrap(Database.LiveObjects().OfType(Of Viewport)().First(Function(v) v.Number = number))
            End Get
            Set(value As AcadPViewport)
                Database.SysVars("CVPORT") = CShort(CType(value.Id.Target, Viewport).Number)
            End Set
        End Property
        ''' <summary>
        ''' StartUndoMark and EndUndoMark do nothing in this stub, so nothing is grouped for undo,
        ''' while AutoCAD treats the work between them as one undo step.
        ''' </summary>
        Public Sub StartUndoMark()
        End Sub
        Public Sub EndUndoMark()
        End Sub
    End Class

    ''' <summary>A menu group of a loaded customization file: its popup menus and toolbars.</summary>
    Public Class AcadMenuGroup
        Public Property Name As String = ""
        Public ReadOnly Property Menus As New AcadPopupMenus
        Public ReadOnly Property Toolbars As New AcadToolbars
        Public Sub Unload()
            Dim app As AcadApplication = CType(Application.AcadApplication, AcadApplication)
            app.MenuGroups.Groups.Remove(Me)
            app.MenuBar.Menus.RemoveAll(Function(m) Menus.Items.Contains(m))
        End Sub
    End Class

    Public Class AcadMenuGroups
        Implements IEnumerable
        Friend ReadOnly Groups As New List(Of AcadMenuGroup) From {New AcadMenuGroup With {.Name = "ACAD"}}
        Public ReadOnly Property Count As Integer
            Get
                Return Groups.Count
            End Get
        End Property
        Default Public ReadOnly Property Item(index As Object) As AcadMenuGroup
            Get
                If TypeOf index Is String Then
                    Dim found As AcadMenuGroup = Groups.FirstOrDefault(Function(g) String.Equals(g.Name, CStr(index), StringComparison.OrdinalIgnoreCase))
                    If found Is Nothing Then Throw New ArgumentException("Invalid argument", NameOf(index))
                    Return found
                End If
                Return Groups(CInt(index))
            End Get
        End Property
        ''' <summary>Reads the file's MenuGroup name and its PopMenu and Toolbar names.</summary>
        Public Function Load(menuFileName As String) As AcadMenuGroup
            Dim file As String = HostFolders.FindIgnoringCase(IO.Path.GetDirectoryName(menuFileName), IO.Path.GetFileName(menuFileName))
            If file Is Nothing Then Throw New Global.System.Runtime.InteropServices.COMException("File not found: " & menuFileName)
            Dim xml As New XmlDocument
            xml.Load(file)
            Dim group As New AcadMenuGroup With {.Name = xml.SelectSingleNode("//MenuGroup/@Name").Value}
            For Each name As XmlNode In xml.SelectNodes("//PopMenu/Name")
                group.Menus.Items.Add(New AcadPopupMenu With {.Name = name.InnerText})
            Next
            For Each name As XmlNode In xml.SelectNodes("//Toolbar/Name")
                group.Toolbars.Items.Add(New AcadToolbar With {.Name = name.InnerText, .Visible = True})
            Next
            Groups.Add(group)
            Return group
        End Function
        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return Groups.ToList().GetEnumerator()
        End Function
    End Class

    Public Class AcadPopupMenu
        Public Property Name As String = ""
        Public Sub InsertInMenuBar(index As Object)
            Dim bar As List(Of AcadPopupMenu) = CType(Application.AcadApplication, AcadApplication).MenuBar.Menus
            bar.Insert(Math.Min(Math.Max(CInt(index), 0), bar.Count), Me)
        End Sub
    End Class

    Public Class AcadPopupMenus
        Friend ReadOnly Items As New List(Of AcadPopupMenu)
        Default Public ReadOnly Property Item(index As Object) As AcadPopupMenu
            Get
                If TypeOf index Is String Then Return Items.First(Function(m) m.Name = CStr(index))
                Return Items(CInt(index))
            End Get
        End Property
    End Class

    Public Class AcadMenuBar
        Friend ReadOnly Menus As New List(Of AcadPopupMenu)
        Public ReadOnly Property Count As Integer
            Get
                Return Menus.Count
            End Get
        End Property
        Default Public ReadOnly Property Item(index As Object) As AcadPopupMenu
            Get
                Return Menus(CInt(index))
            End Get
        End Property
    End Class

    Public Class AcadToolbar
        Public Property Name As String = ""
        Public Property Visible As Boolean
    End Class

    Public Class AcadToolbars
        Implements IEnumerable
        Friend ReadOnly Items As New List(Of AcadToolbar)
        Public ReadOnly Property Count As Integer
            Get
                Return Items.Count
            End Get
        End Property
        Default Public ReadOnly Property Item(index As Object) As AcadToolbar
            Get
                If TypeOf index Is String Then Return Items.First(Function(t) String.Equals(t.Name, CStr(index), StringComparison.OrdinalIgnoreCase))
                Return Items(CInt(index))
            End Get
        End Property
        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return Items.GetEnumerator()
        End Function
    End Class

End Namespace

Namespace Autodesk.AutoCAD.Interop.Common

    Public Enum AcZoomScaleType
        acZoomScaledAbsolute = 0
        acZoomScaledRelative = 1
        acZoomScaledRelativePSpace = 2
    End Enum

    ''' <summary>An object of the drawing seen from the COM side, with its extended data.</summary>
    Public Class AcadObject
        Friend ReadOnly Id As ObjectId
        Friend Sub New(id As ObjectId)
            Me.Id = id
        End Sub
        Friend Shared Function Wrap(obj As DBObject) As AcadObject
            Select Case True
                Case TypeOf obj Is BlockReference : Return New AcadBlockReference(obj.ObjectId)
                Case TypeOf obj Is Viewport : Return New AcadPViewport(obj.ObjectId)
                Case TypeOf obj Is Entity : Return New AcadEntity(obj.ObjectId)
                Case TypeOf obj Is MLeaderStyle : Return New AcadMLeaderStyle(obj.ObjectId)
                Case TypeOf obj Is DBDictionary : Return New AcadDictionary(obj.ObjectId)
            End Select
            Return New AcadObject(obj.ObjectId)
        End Function
        ''' <summary>The first type must be 1001 with the application name as its value.</summary>
        Public Sub SetXData(xDataType As Object, xDataValue As Object)
            Dim types As Short() = CType(xDataType, IEnumerable).Cast(Of Object)().Select(Function(t) CShort(t)).ToArray()
            Dim values As Object() = CType(xDataValue, IEnumerable).Cast(Of Object)().ToArray()
            If types.Length = 0 OrElse types(0) <> 1001 Then Throw New Global.System.Runtime.InteropServices.COMException("Invalid input")
            Id.Target.XData(CStr(values(0))) = New Object() {types, values}
        End Sub
        ''' <summary>Leaves both arguments as they are when the object has no data for the application.</summary>
        Public Sub GetXData(appName As String, ByRef xDataType As Object, ByRef xDataValue As Object)
            Dim data As Object() = Nothing
            If Id.Target.XData.TryGetValue(appName, data) Then
                xDataType = CType(data(0), Short()).Clone()
                xDataValue = CType(data(1), Object()).Clone()
            End If
        End Sub
    End Class

    Public Class AcadEntity
        Inherits AcadObject
        Friend Sub New(id As ObjectId)
            MyBase.New(id)
        End Sub
        Public Property Layer As String
            Get
                Return CType(Id.Target, Entity).Layer
            End Get
            Set(value As String)
                CType(Id.Target, Entity).Layer = value
            End Set
        End Property
        ''' <summary>
        ''' Update does nothing in this stub, while AutoCAD redraws the entity.
        ''' </summary>
        Public Sub Update()
        End Sub
    End Class

    Public Class AcadBlockReference
        Inherits AcadEntity
        Friend Sub New(id As ObjectId)
            MyBase.New(id)
        End Sub
    End Class

    Public Class AcadPViewport
        Inherits AcadEntity
        Friend Sub New(id As ObjectId)
            MyBase.New(id)
        End Sub
        Public Sub Display(status As Boolean)
            CType(Id.Target, Viewport).On = status
        End Sub
    End Class

    Public Class AcadMLeaderStyle
        Inherits AcadObject
        Friend Sub New(id As ObjectId)
            MyBase.New(id)
        End Sub
        Public ReadOnly Property Name As String
            Get
                Return CType(Id.Target, MLeaderStyle).Name
            End Get
        End Property
    End Class

    Public Class AcadDictionary
        Inherits AcadObject
        Implements IEnumerable
        Friend Sub New(id As ObjectId)
            MyBase.New(id)
        End Sub
        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return CType(Id.Target, DBDictionary).Cast(Of DBDictionaryEntry)().Select(Function(e) AcadObject.Wrap(e.Value.Target)).GetEnumerator()
        End Function
    End Class

    Public Class IAcadDictionaries
        Private ReadOnly _document As Autodesk.AutoCAD.Interop.AcadDocument
        Friend Sub New(document As Autodesk.AutoCAD.Interop.AcadDocument)
            _document = document
        End Sub
        ''' <summary>An entry of the drawing's named object dictionary; a missing name throws.</summary>
        Public Function Item(name As String) As AcadObject
            Dim nod As DBDictionary = _document.Database.NamedObjectsDictionaryId.Target
            If Not nod.Contains(name) Then Throw New Global.System.Runtime.InteropServices.COMException("Key not found")
            Return AcadObject.Wrap(nod.GetAt(name).Target)
        End Function
    End Class
    Public Class AcadDictionaries
        Inherits IAcadDictionaries
        Friend Sub New(document As Autodesk.AutoCAD.Interop.AcadDocument)
            MyBase.New(document)
        End Sub
    End Class

    ''' <summary>Model or paper space, which takes references to blocks the drawing defines.</summary>
    Public Class AcadBlock
        Private ReadOnly _space As ObjectId
        Friend Sub New(space As ObjectId)
            _space = space
        End Sub
        ''' <summary>
        ''' This stub ignores xScale, yScale and zScale and takes only a block the drawing already
        ''' defines, while AutoCAD applies the scale factors and can also insert a drawing file
        ''' given by its path.
        ''' </summary>
        Public Function InsertBlock(insertionPoint As Object, name As String, xScale As Double, yScale As Double, zScale As Double, rotation As Double) As AcadBlockReference
            Dim db As Database = _space.Db
            Dim blocks As SymbolTable = db.BlockTableId.Target
            If Not blocks.Has(name) Then Throw New Global.System.Runtime.InteropServices.COMException("Cannot read the file: " & name)
            Dim p As Double() = CType(insertionPoint, Double())
            Dim ref As New BlockReference(New Autodesk.AutoCAD.Geometry.Point3d(p(0), p(1), p(2)), blocks(name)) With {.Rotation = rotation}
            ref.SetDatabaseDefaults(db)
            Return New AcadBlockReference(CType(_space.Target, BlockTableRecord).AppendEntity(ref))
        End Function
    End Class

    Public Class AcadPlotConfiguration
        Public Property Name As String = ""
        Public Property ConfigName As String = "None"
        Public Property CanonicalMediaName As String = ""
        Public Property PlotOrigin As Double() = {0, 0}
        Public Property PlotRotation As PlotRotation
        Public Property PlotType As PlotType = PlotType.Layout
        Public Property CenterPlot As Boolean
        Public Property PlotWithPlotStyles As Boolean = True
        Public Property ShowPlotStyles As Boolean
        Public Property StyleSheet As String = ""
        Public Property PaperUnits As PlotPaperUnit = PlotPaperUnit.Millimeters
        Public Property PlotHidden As Boolean
        Public Property PlotViewportBorders As Boolean
        Public Property PlotViewportsFirst As Boolean = True
        Public Property PlotWithLineweights As Boolean = True
        Public Property ScaleLineweights As Boolean
        Public Property StandardScale As Double
        Private _numerator As Double = 1, _denominator As Double = 1
        Public Sub SetCustomScale(numerator As Double, denominator As Double)
            _numerator = numerator : _denominator = denominator
        End Sub
        Public Sub GetCustomScale(ByRef numerator As Double, ByRef denominator As Double)
            numerator = _numerator : denominator = _denominator
        End Sub
        ''' <summary>
        ''' RefreshPlotDeviceInfo does nothing in this stub, while AutoCAD updates the plot device
        ''' information for the configuration.
        ''' </summary>
        Public Sub RefreshPlotDeviceInfo()
        End Sub
    End Class

    Public Class AcadPlotConfigurations
        Implements IEnumerable
        Private ReadOnly _items As New List(Of AcadPlotConfiguration)
        Public ReadOnly Property Count As Integer
            Get
                Return _items.Count
            End Get
        End Property
        Public Function Item(name As String) As AcadPlotConfiguration
            Dim found As AcadPlotConfiguration = _items.FirstOrDefault(Function(c) String.Equals(c.Name, name, StringComparison.OrdinalIgnoreCase))
            If found Is Nothing Then Throw New Global.System.Runtime.InteropServices.COMException("Key not found")
            Return found
        End Function
        Public Function Add(name As String) As AcadPlotConfiguration
            Dim config As New AcadPlotConfiguration With {.Name = name}
            _items.Add(config)
            Return config
        End Function
        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return _items.GetEnumerator()
        End Function
    End Class

    ''' <summary>A drawing opened without the editor; the stand-in cannot read drawing files.</summary>
    Public Class AxDbDocument
        Public ReadOnly Property PlotConfigurations As New AcadPlotConfigurations
        Public Sub Open(fileName As String)
            Throw New Global.System.Runtime.InteropServices.COMException("The stand-in cannot read drawing files: " & fileName)
        End Sub
    End Class

End Namespace
