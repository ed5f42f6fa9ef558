' Wraps the AutoCAD COM automation objects of one drawing behind Friend members, so that managed
' callers can pass ObjectIds and Point3d values instead of COM arrays and handles. The constructor
' captures the application, its active document and that document's Utility object once, and every
' later member works through these cached references until Dispose releases them. Entity-level
' helpers such as xdata, viewport activation and entity update share Oid2AcadObject to turn an
' ObjectId into its COM object. Each page-setup member first loads or creates the named plot
' configuration into the shared _pltConfig field and then reads or writes it. Option Compare Text
' makes the string tests here case-insensitive, including style-name matching and the .dwg Like
' test.
Option Compare Text
Imports ADSBase
Imports System.IO
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.Geometry
Imports Autodesk.AutoCAD.Runtime
Imports Autodesk.AutoCAD.ApplicationServices

''' <summary>
''' The document is captured only in the constructor, so an instance keeps acting on that drawing
''' even if another drawing becomes active later.
''' </summary>
Friend Class ComTools
    Implements IDisposable
    ''' <summary>
    ''' Set by the first Dispose so that a second call skips the release block.
    ''' </summary>
    Dim disposed As Boolean = False
    Dim _acadApp As Autodesk.AutoCAD.Interop.AcadApplication
    Dim _acadDoc As Autodesk.AutoCAD.Interop.AcadDocument
    Dim _acadUt As Autodesk.AutoCAD.Interop.AcadUtility
    ''' <summary>
    ''' Holds the page setup most recently loaded by GetPltConfig. It stays Nothing until a
    ''' PltConfg_ member is used, which is why Dispose releases it only when it is set.
    ''' </summary>
    Dim _pltConfig As Autodesk.AutoCAD.Interop.Common.AcadPlotConfiguration

    ''' <summary>
    ''' Releases the utility, document and application wrappers in that order, and the plot
    ''' configuration if one was loaded. This happens only when the application field holds a COM
    ''' object and Dispose has not already run.
    ''' </summary>
    Protected Overridable Overloads Sub Dispose(ByVal disposing As Boolean)
        If Not Me.disposed AndAlso System.Runtime.InteropServices.Marshal.IsComObject(_acadApp) Then
            System.Runtime.InteropServices.Marshal.ReleaseComObject(_acadUt)
            System.Runtime.InteropServices.Marshal.ReleaseComObject(_acadDoc)
            System.Runtime.InteropServices.Marshal.ReleaseComObject(_acadApp)
            If Not IsNothing(_pltConfig) Then System.Runtime.InteropServices.Marshal.ReleaseComObject(_pltConfig)
        End If
        ' Marked even when nothing was released, so later calls do nothing.
        Me.disposed = True
    End Sub

    Public Overloads Sub Dispose() Implements IDisposable.Dispose
        Me.Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    ''' <summary>
    ''' Casts the managed Application.AcadApplication to its COM interface and walks down to the
    ''' active document and its Utility. Only AutoCAD runtime exceptions are caught, and any field
    ''' not reached before one is thrown stays Nothing for the members that use it.
    ''' </summary>
    Friend Sub New()
        Try
            _acadApp = DirectCast(Application.AcadApplication, Autodesk.AutoCAD.Interop.AcadApplication)
            _acadDoc = _acadApp.ActiveDocument
            _acadUt = _acadDoc.Utility
        Catch ex As Autodesk.AutoCAD.Runtime.Exception
        End Try
    End Sub

    ''' <summary>
    ''' Enumerates the ACAD_MLEADERSTYLE named dictionary and collects the Name of each
    ''' AcadMLeaderStyle entry. The ByRef list is replaced only when at least one name was found.
    ''' When the dictionary is empty or missing, or when any COM call throws, the caller's list is
    ''' left as passed and False is returned.
    ''' </summary>
    Friend Function GetMLeaderStyles(ByRef MLeaderStyleNames As ArrayList) As Boolean
        Dim AcadDict As Autodesk.AutoCAD.Interop.Common.AcadDictionary
        Dim StyleNames As ArrayList
        Dim Anobj As Autodesk.AutoCAD.Interop.Common.AcadObject
        Dim AMLeaderStyle As Autodesk.AutoCAD.Interop.Common.AcadMLeaderStyle
        Dim result As Boolean = False
        Try
            Dim Dictionaries As Autodesk.AutoCAD.Interop.Common.IAcadDictionaries = _acadDoc.Dictionaries
            AcadDict = Dictionaries.Item("ACAD_MLEADERSTYLE")
            StyleNames = New ArrayList
            For Each Anobj In AcadDict
                ' Entries of any other object type are skipped instead of being cast.
                If TypeOf Anobj Is Autodesk.AutoCAD.Interop.Common.AcadMLeaderStyle Then
                    AMLeaderStyle = CType(Anobj, Autodesk.AutoCAD.Interop.Common.AcadMLeaderStyle)
                    StyleNames.Add(AMLeaderStyle.Name)
                End If
            Next
            If StyleNames.Count > 0 Then MLeaderStyleNames = StyleNames : result = True
        Catch
        Finally
        End Try
        Return result
    End Function


    ''' <summary>
    ''' Scans the same dictionary for the first style whose name equals MLeaderStyleName, ignoring
    ''' case under Option Compare Text, and converts it with DBObject.FromAcadObject. When no name
    ''' matches or an error occurs, the default ObjectId is returned, and its IsNull is True.
    ''' </summary>
    Friend Function GetMLeaderStyleOid(ByVal MLeaderStyleName As String) As Autodesk.AutoCAD.DatabaseServices.ObjectId
        Dim AcadDict As Autodesk.AutoCAD.Interop.Common.AcadDictionary
        Dim Anobj As Autodesk.AutoCAD.Interop.Common.AcadObject
        Dim AMLeaderStyle As Autodesk.AutoCAD.Interop.Common.AcadMLeaderStyle
        Dim result As ObjectId = New ObjectId
        Try
            Dim Dictionaries As Autodesk.AutoCAD.Interop.Common.IAcadDictionaries = _acadDoc.Dictionaries
            AcadDict = Dictionaries.Item("ACAD_MLEADERSTYLE")
            For Each Anobj In AcadDict
                If TypeOf Anobj Is Autodesk.AutoCAD.Interop.Common.AcadMLeaderStyle Then
                    AMLeaderStyle = CType(Anobj, Autodesk.AutoCAD.Interop.Common.AcadMLeaderStyle)
                    If AMLeaderStyle.Name = MLeaderStyleName Then
                        result = DBObject.FromAcadObject(AMLeaderStyle) : Return result
                    End If
                End If
            Next
        Catch
        Finally
        End Try
        Return result
    End Function

    ''' <summary>
    ''' Inserts a block reference into model space and returns its ObjectId. Name may be a block
    ''' already defined in the drawing or a drawing file path, with or without .dwg. For example,
    ''' Name "C:\blk\door" gives InsertName "C:\blk\door.dwg" and bName "door". If door is defined,
    ''' it is inserted by name; otherwise the file path is passed to InsertBlock, which brings the
    ''' drawing in as a definition.
    ''' </summary>
    Friend Function InsertMS(ByVal Point As Point3d, ByVal Name As String, ByVal Layer As String, ByVal Xscale As Double, ByVal Yscale As Double, ByVal Zscale As Double, ByVal Rotation As Double) As Autodesk.AutoCAD.DatabaseServices.ObjectId
        Dim AcadBref As Autodesk.AutoCAD.Interop.Common.AcadBlockReference
        Dim bName As String, InsertName As String
        Dim Point3Darray(2) As Double
        Try
            Point3Darray(0) = Point.X : Point3Darray(1) = Point.Y : Point3Darray(2) = Point.Z
            ' Like without wildcards works as an equality test here, and under Option Compare Text
            ' ".DWG" also matches, so an upper-case extension is not appended a second time.
            If Path.GetExtension(Name) Like ".dwg" Then
                InsertName = Name
            Else
                InsertName = Name & ".dwg"
            End If
            ' The block name comes from Name rather than InsertName, so the extension is dropped
            ' whichever branch ran above.
            bName = Path.GetFileNameWithoutExtension(Name)
            If Not Me.IsBlockExist(bName) Then
                If File.Exists(InsertName) Then
                    bName = InsertName
                Else
                    ' If neither a definition nor the file exists, the message is shown and Exit
                    ' Function leaves the result at the default ObjectId.
                    Message.ErrMessage("指定されたブロック " & InsertName & " が見つかりません") : Exit Function
                End If
            End If
            ' The COM InsertBlock takes a three-element Double array rather than a Point3d, which
            ' is why the point was copied into Point3Darray.
            AcadBref = _acadDoc.ModelSpace.InsertBlock(Point3Darray, bName, Xscale, Yscale, Zscale, Rotation)
            ' An empty Layer leaves the reference on whatever layer InsertBlock gave it.
            If Len(Layer) > 0 Then AcadBref.Layer = Layer
            ' Refreshes the display so the new reference shows before control returns; InsertPS
            ' has no such step.
            Application.UpdateScreen()
            InsertMS = DBObject.FromAcadObject(AcadBref)
        Catch
            ' Any exception from the steps above becomes the default ObjectId, so callers test the
            ' result instead of catching.
            InsertMS = New ObjectId
        End Try
    End Function

    ''' <summary>
    ''' Uses the same name and file resolution as InsertMS, but places the reference in the
    ''' document's PaperSpace block and does not update the screen.
    ''' </summary>
    Friend Function InsertPS(ByVal Point As Point3d, ByVal name As String, ByVal Layer As String, ByVal Xscale As Double, ByVal Yscale As Double, ByVal Zscale As Double, ByVal Rotation As Double) As Autodesk.AutoCAD.DatabaseServices.ObjectId
        Dim AcadBref As Autodesk.AutoCAD.Interop.Common.AcadBlockReference
        Dim bName As String, InsertName As String
        Dim Point3Darray(2) As Double
        Try
            Point3Darray(0) = Point.X : Point3Darray(1) = Point.Y : Point3Darray(2) = Point.Z
            If Path.GetExtension(name) Like ".dwg" Then
                InsertName = name
            Else
                InsertName = name & ".dwg"
            End If
            bName = Path.GetFileNameWithoutExtension(name)
            If Not Me.IsBlockExist(bName) Then
                If File.Exists(InsertName) Then
                    bName = InsertName
                Else
                    Message.ErrMessage("指定されたブロック " & InsertName & " が見つかりません") : Exit Function
                End If
            End If
            AcadBref = _acadDoc.PaperSpace.InsertBlock(Point3Darray, bName, Xscale, Yscale, Zscale, Rotation)
            If Len(Layer) > 0 Then AcadBref.Layer = Layer
            InsertPS = DBObject.FromAcadObject(AcadBref)
        Catch
            InsertPS = New ObjectId
        End Try
    End Function

    ''' <summary>
    ''' Activates a paper-space viewport in three steps: it turns the viewport's display on,
    ''' switches the document to model space, and assigns the viewport as ActivePViewport. It
    ''' returns True only when all three steps succeed. Only AutoCAD runtime exceptions are caught,
    ''' so a cast failure when Oid is not a viewport reaches the caller.
    ''' </summary>
    Friend Function ActivePViewport(ByVal Oid As Autodesk.AutoCAD.DatabaseServices.ObjectId) As Boolean
        Dim result As Boolean = False
        Try
            Dim AcadViewport As Autodesk.AutoCAD.Interop.Common.AcadPViewport = Oid2AcadObject(Oid)
            AcadViewport.Display(True)
            ' MSpace is set before ActivePViewport so that the assignment happens while the
            ' document is working inside a viewport.
            _acadDoc.MSpace = True
            _acadDoc.ActivePViewport = AcadViewport
            result = True
        Catch ex As Autodesk.AutoCAD.Runtime.Exception
        End Try
        Return result
    End Function

    ''' <summary>
    ''' Calls the COM Update on the entity to redraw it. As in ActivePViewport, only runtime
    ''' exceptions are caught, so an Oid that is not an entity raises its cast error to the caller.
    ''' </summary>
    Friend Sub UpDateEnt(ByVal Oid As Autodesk.AutoCAD.DatabaseServices.ObjectId)
        Try
            Dim AutocadEnt As Autodesk.AutoCAD.Interop.Common.AcadEntity = Oid2AcadObject(Oid)
            AutocadEnt.Update()
        Catch ex As Autodesk.AutoCAD.Runtime.Exception

        End Try
    End Sub

    ''' <summary>
    ''' Builds an xdata record for AppName from one value or an array and writes it onto the object.
    ''' Slot 0 is always group code 1001 with AppName, and each value follows under code 1000. For
    ''' example, vntData {"a", "b"} gives intMax 2 and three slots: (1001, AppName), (1000, "a"),
    ''' (1000, "b").
    ''' </summary>
    Friend Function SetXdata(ByRef _ObjectId As Autodesk.AutoCAD.DatabaseServices.ObjectId, ByVal AppName As String, ByRef vntData As Object) As Boolean
        Dim xDataType As Short()
        Dim xDataValue As Object()
        Dim intLoop As Integer, intMax As Integer
        Dim vntTemp As Object()
        Dim result As Boolean = False
        xDataType = Nothing : xDataValue = Nothing
        Try
            ' VarType of an array is VariantType.Array plus the element type, so any array scores
            ' above Array and takes this branch.
            If VarType(vntData) > VariantType.Array Then
                vntTemp = CType(vntData, Object())
                intMax = UBound(vntTemp, 1) + 1
                ' ReDim to intMax yields intMax + 1 slots: one for the application name and one
                ' per source element.
                ReDim xDataType(intMax), xDataValue(intMax)

                xDataType(0) = 1001 : xDataValue(0) = AppName
                For intLoop = 1 To intMax
                    xDataType(intLoop) = 1000 : xDataValue(intLoop) = vntTemp(intLoop - 1)
                Next
            End If
            If VarType(vntData) = VariantType.String Then
                ReDim xDataType(1), xDataValue(1)

                xDataType(0) = 1001 : xDataValue(0) = AppName
                xDataType(1) = 1000 : xDataValue(1) = vntData
            End If
            ' Numbers are stored as their string form, still under code 1000. Other scalar types,
            ' such as Boolean, match no branch, so both arrays are still Nothing when they reach
            ' SetXData.
            If VarType(vntData) = VariantType.Short Or VarType(vntData) = VariantType.Double Or VarType(vntData) = VariantType.Integer Then
                ReDim xDataType(1), xDataValue(1)

                xDataType(0) = 1001 : xDataValue(0) = AppName
                xDataType(1) = 1000 : xDataValue(1) = CStr(vntData)
            End If
            Dim _AcadObj As Autodesk.AutoCAD.Interop.Common.AcadObject = Oid2AcadObject(_ObjectId)
            _AcadObj.SetXData(xDataType, xDataValue)
            result = True
        Catch
            result = False
        End Try
        Return result
    End Function

    ''' <summary>
    ''' Passes caller-built type and value arrays straight to SetXData. The caller must supply the
    ''' 1001 AppName entry first and keep both arrays the same length. Any error is reported only as
    ''' False.
    ''' </summary>
    Friend Function SetXdata(ByVal _ObjectId As Autodesk.AutoCAD.DatabaseServices.ObjectId, ByRef xDataType As Object, ByRef xDataValue As Object) As Boolean
        Dim result As Boolean = False
        Try
            Dim _AcadObj As Autodesk.AutoCAD.Interop.Common.AcadObject = Oid2AcadObject(_ObjectId)
            _AcadObj.SetXData(xDataType, xDataValue)
            result = True
        Catch
            result = False
        End Try
        Return result
    End Function

    ''' <summary>
    ''' Reads the xdata for AppName and returns each value after the leading 1001 entry as a string,
    ''' dropping the type codes. For a record (1001 "APP"), (1000 "x"), (1000 "y"), UBound is 2,
    ''' ArrayData gets two slots, and the result is {"x", "y"}. A record holding only the 1001 entry
    ''' gives ReDim(-1), which is an empty array, not Nothing.
    ''' </summary>
    Friend Function GetXdata(ByVal _ObjectId As Autodesk.AutoCAD.DatabaseServices.ObjectId, ByVal AppName As String) As String()
        Dim wVal As Object = Nothing, xValue As Object() = Nothing, wType As Object = Nothing
        Dim intLoop As Integer
        Dim ArrayData As String() = Nothing
        Try
            Dim _AcadObj As Autodesk.AutoCAD.Interop.Common.AcadObject = Oid2AcadObject(_ObjectId)
            _AcadObj.GetXData(AppName, wType, wVal)
            ' GetXData leaves the type output unset when the object has no xdata registered under
            ' AppName.
            If Not IsNothing(wType) Then
                xValue = CType(wVal, Object())
                ReDim ArrayData(UBound(xValue) - 1)
                For intLoop = 1 To UBound(xValue)
                    ArrayData(intLoop - 1) = xValue(intLoop).ToString
                Next
                Return ArrayData
            End If
            ' This line is reached only when the object has no data for AppName.
            Return Nothing
        Catch
            ' Errors such as an invalid ObjectId also return Nothing, so the caller cannot tell
            ' them apart from absent data.
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Hands back the raw type and value arrays, including the leading 1001 entry, through the
    ''' ByRef parameters. It returns True only when type data came back.
    ''' </summary>
    Friend Function GetXdata(ByVal _ObjectId As Autodesk.AutoCAD.DatabaseServices.ObjectId, ByVal AppName As String, ByRef xDataType As Object, ByRef xDataValue As Object) As Boolean
        Dim result As Boolean = False
        Try
            Dim _AcadObj As Autodesk.AutoCAD.Interop.Common.AcadObject = Oid2AcadObject(_ObjectId)
            _AcadObj.GetXData(AppName, xDataType, xDataValue)
            If Not IsNothing(xDataType) Then result = True
        Catch
            result = False
        Finally
        End Try
        Return result
    End Function
    ''' <summary>
    ''' Performs the same conversion as the String() GetXdata, but delivers the strings through
    ''' ValList and a Boolean. Because the UBound test passes whenever the value array has any slot,
    ''' a record holding only the 1001 entry returns True with an empty ValList.
    ''' </summary>
    Friend Function blnGetXdata(ByVal objID As Autodesk.AutoCAD.DatabaseServices.ObjectId, ByVal AppName As String, ByRef ValList As Object) As Boolean
        Dim Data As Object = Nothing, xValue As String() = Nothing, [Type] As Object = Nothing
        Dim intLoop As Integer
        blnGetXdata = False
        Try
            Dim _AcadObj As Autodesk.AutoCAD.Interop.Common.AcadObject = Oid2AcadObject(objID)
            _AcadObj.GetXData(AppName, [Type], Data)
            If VarType([Type]) <> VariantType.Empty Then
                Dim Obj As Object() = Nothing
                Obj = CType(Data, Object())
                ReDim xValue(UBound(Obj) - 1)
                For intLoop = 1 To UBound(Obj)
                    xValue(intLoop - 1) = Obj(intLoop).ToString
                Next
                ValList = xValue
                If UBound(Obj) >= 0 Then blnGetXdata = True
            End If
        Catch
            ' On any exception, ValList is cleared to Nothing as well as returning False.
            blnGetXdata = False
            ValList = Nothing
        End Try
    End Function

    ''' <summary>
    ''' Returns one value after the 1001 entry as a string, counting Nth from zero. For (1001
    ''' "APP"), (1000 "a"), (1000 "b"), Nth 1 reads Obj(2) and gives "b". Nth 2 fails the UBound
    ''' test (2 &gt;= 3 is false) and gives Nothing. Nth -1 reads slot 0, the application name
    ''' itself.
    ''' </summary>
    Friend Function GetXdataNth(ByVal objID As Autodesk.AutoCAD.DatabaseServices.ObjectId, ByVal AppName As String, ByVal Nth As Short) As String
        Dim vntData As Object = Nothing, vntType As Object = Nothing
        Try
            Dim _AcadObj As Autodesk.AutoCAD.Interop.Common.AcadObject = Oid2AcadObject(objID)
            _AcadObj.GetXData(AppName, vntType, vntData)
            If VarType(vntType) <> VariantType.Empty Then
                Dim Obj As Object() = CType(vntData, Object())
                If UBound(Obj) >= Nth + 1 Then
                    Return Obj(Nth + 1).ToString
                Else
                    Return Nothing
                End If
            End If
            Return Nothing
        Catch
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Clears AppName's xdata by writing back a record that holds only the 1001 application entry.
    ''' It returns True both when data was removed and when there was none; it returns False only on
    ''' an exception.
    ''' </summary>
    Friend Function DeleteXdata(ByRef objID As Autodesk.AutoCAD.DatabaseServices.ObjectId, ByVal AppName As String) As Boolean
        Dim Data As Object = Nothing, [Type] As Object = Nothing
        Dim Obj1 As Short() = New Short(0) {}
        Dim Obj2 As Object() = New Object(0) {}
        DeleteXdata = False
        Try
            Dim _AcadObj As Autodesk.AutoCAD.Interop.Common.AcadObject = Oid2AcadObject(objID)
            _AcadObj.GetXData(AppName, [Type], Data)
            If VarType([Type]) <> VariantType.Empty Then
                Obj1(0) = 1001
                Obj2(0) = AppName
                _AcadObj.SetXData(Obj1, Obj2)
            End If
            DeleteXdata = True
        Catch
            DeleteXdata = False
        End Try
    End Function

    ''' <summary>
    ''' Parses the number out of ObjectId.ToString, which wraps it in parentheses, and passes it to
    ''' the document's ObjectIdToObject. For example, "(2130567808)" trims to "2130567808" and
    ''' converts to that Integer. The id must belong to the captured document. There is no Try, so
    ''' parse and lookup errors land in the calling method's handler.
    ''' </summary>
    Friend Function Oid2AcadObject(ByVal _ObjectId As Autodesk.AutoCAD.DatabaseServices.ObjectId) As Autodesk.AutoCAD.Interop.Common.AcadObject
        Dim ObjectIdStr As String
        ObjectIdStr = _ObjectId.ToString.Trim("()".ToCharArray)
        Oid2AcadObject = _acadDoc.ObjectIdToObject(CType(ObjectIdStr, Integer))
    End Function

    ''' <summary>
    ''' Accepts corners as arrays. An upper bound of 1 means X and Y, and Z is set to 0; an upper
    ''' bound of 2 is used as given. Any other length, for instance four elements, skips the zoom
    ''' without an error.
    ''' </summary>
    Friend Sub ZoomWindow(ByVal LowerLeft() As Double, ByVal UpperRight() As Double)
        Dim A1(2) As Double, A2(2) As Double
        Dim IfZoomOK As Boolean = False

        Select Case UBound(LowerLeft)
            Case 1
                A1(0) = LowerLeft(0) : A1(1) = LowerLeft(1) : A1(2) = 0
                IfZoomOK = True
            Case 2
                A1 = LowerLeft
                IfZoomOK = True
            Case Else
                IfZoomOK = False
        End Select

        ' The upper-right corner is examined only after the lower-left one was accepted.
        If IfZoomOK Then
            Select Case UBound(UpperRight)
                Case 1
                    A2(0) = UpperRight(0) : A2(1) = UpperRight(1) : A2(2) = 0
                Case 2
                    A2 = UpperRight
                Case Else
                    IfZoomOK = False
            End Select
        End If

        If IfZoomOK Then
            _acadApp.ZoomWindow(A1, A2)
        End If
    End Sub

    ''' <summary>
    ''' Copies each Point3d into the three-element arrays that ZoomWindow on the application
    ''' expects.
    ''' </summary>
    Friend Sub ZoomWindow(ByVal LowerLeft As Autodesk.AutoCAD.Geometry.Point3d, ByVal UpperRight As Autodesk.AutoCAD.Geometry.Point3d)
        Dim P1(2) As Double, P2(2) As Double
        P1(0) = LowerLeft.X : P1(1) = LowerLeft.Y : P1(2) = LowerLeft.Z
        P2(0) = UpperRight.X : P2(1) = UpperRight.Y : P2(2) = UpperRight.Z
        _acadApp.ZoomWindow(P1, P2)
    End Sub

    ''' <summary>
    ''' The 2D overload places both corners at Z 0.
    ''' </summary>
    Friend Sub ZoomWindow(ByVal LowerLeft As Autodesk.AutoCAD.Geometry.Point2d, ByVal UpperRight As Autodesk.AutoCAD.Geometry.Point2d)
        Dim P1(2) As Double, P2(2) As Double
        P1(0) = LowerLeft.X : P1(1) = LowerLeft.Y : P1(2) = 0
        P2(0) = UpperRight.X : P2(1) = UpperRight.Y : P2(2) = 0
        _acadApp.ZoomWindow(P1, P2)
    End Sub

    Friend Sub ZoomAll()
        _acadApp.ZoomAll()
    End Sub

    Friend Sub ZoomExtents()
        _acadApp.ZoomExtents()
    End Sub

    Friend Sub ZoomPrevious()
        _acadApp.ZoomPrevious()
    End Sub

    ''' <summary>
    ''' Scales relative to the current view.
    ''' </summary>
    Friend Sub ZoomScaled_Relative(ByVal ZoomScale As Double)
        _acadApp.ZoomScaled(ZoomScale, Autodesk.AutoCAD.Interop.Common.AcZoomScaleType.acZoomScaledRelative)
    End Sub

    ''' <summary>
    ''' Scales relative to the drawing limits rather than the current view.
    ''' </summary>
    Friend Sub ZoomScaled_Absolute(ByVal ZoomScale As Double)
        _acadApp.ZoomScaled(ZoomScale, Autodesk.AutoCAD.Interop.Common.AcZoomScaleType.acZoomScaledAbsolute)
    End Sub

    ''' <summary>
    ''' Scales relative to paper-space units.
    ''' </summary>
    Friend Sub ZoomScaled_PSpace(ByVal ZoomScale As Double)
        _acadApp.ZoomScaled(ZoomScale, Autodesk.AutoCAD.Interop.Common.AcZoomScaleType.acZoomScaledRelativePSpace)
    End Sub

    ''' <summary>
    ''' StartUndoMark and EndUndoMark should bracket a group of changes so that a single undo
    ''' reverses them all.
    ''' </summary>
    Friend Sub StartUndoMark()
        _acadDoc.StartUndoMark()
    End Sub

    Friend Sub EndUndoMark()
        _acadDoc.EndUndoMark()
    End Sub
    Friend Function AcadCaption() As String
        AcadCaption = _acadApp.Caption
    End Function

    Friend Function AcadProfile() As String
        AcadProfile = _acadApp.Preferences.Profiles.ActiveProfile
    End Function

    Friend Function AcadApplicationName() As String
        AcadApplicationName = _acadApp.Name
    End Function

    Friend Function AcadVersion() As String
        AcadVersion = _acadApp.Version
    End Function

    Friend Function AcadLocaleId() As Integer
        AcadLocaleId = _acadApp.LocaleId
    End Function

    Friend Function AcadPath() As String
        AcadPath = _acadApp.Path
    End Function

    Friend Function AcadTemplateDwgPath() As String
        AcadTemplateDwgPath = _acadApp.Preferences.Files.TemplateDwgPath
    End Function

    Friend Function AcadPrinterStyleSheetPath() As String
        AcadPrinterStyleSheetPath = _acadApp.Preferences.Files.PrinterStyleSheetPath
    End Function

    Friend Function AcadQNewTemplateFile() As String
        AcadQNewTemplateFile = _acadApp.Preferences.Files.QNewTemplateFile
    End Function

    ''' <summary>
    ''' Writes the quick-new template preference for the application, not just for this drawing.
    ''' </summary>
    Friend Sub SetAcadQNewTemplateFile(ByVal TemplateFileName As String)
        _acadApp.Preferences.Files.QNewTemplateFile = TemplateFileName
    End Sub

    Friend Function AcadSupportPath() As String
        AcadSupportPath = _acadApp.Preferences.Files.SupportPath
    End Function

    ''' <summary>
    ''' Prepends PathName so it is searched before the existing entries. The current list is not
    ''' checked, so adding the same path twice lists it twice.
    ''' </summary>
    Friend Sub AddAcadSupportPath(ByVal PathName As String)
        _acadApp.Preferences.Files.SupportPath = PathName & ";" & _acadApp.Preferences.Files.SupportPath
    End Sub

    Friend Sub SetAcadHelpFilePath(ByVal PathName As String)
        _acadApp.Preferences.Files.HelpFilePath = PathName
    End Sub

    Friend Sub UpdateCommandPrompt()
        _acadApp.Update()
    End Sub

    ''' <summary>
    ''' Returns the main window handle as an Integer.
    ''' </summary>
    Friend Function MainHWND() As Integer
        MainHWND = _acadApp.HWND
    End Function

    ''' <summary>
    ''' Reads and writes the application's display preference through the document's Application;
    ''' the colour is carried as a UInt32.
    ''' </summary>
    Friend Property ModelBackgrndColor() As UInt32
        Get
            Return _acadDoc.Application.Preferences.Display.GraphicsWinModelBackgrndColor
        End Get
        Set(ByVal Value As UInt32)
            _acadDoc.Application.Preferences.Display.GraphicsWinModelBackgrndColor = Value
        End Set
    End Property

    Friend Property ModelCrosshairColor() As UInt32
        Get
            Return _acadDoc.Application.Preferences.Display.ModelCrosshairColor
        End Get
        Set(ByVal Value As UInt32)
            _acadDoc.Application.Preferences.Display.ModelCrosshairColor = Value
        End Set
    End Property

    Friend Property LayoutBackgrndColor() As UInt32
        Get
            Return _acadDoc.Application.Preferences.Display.GraphicsWinLayoutBackgrndColor
        End Get
        Set(ByVal Value As UInt32)
            _acadDoc.Application.Preferences.Display.GraphicsWinLayoutBackgrndColor = Value
        End Set
    End Property

    ''' <summary>
    ''' Default member, so tools("Setup1") gets or sets the name of page setup Setup1. Like every
    ''' PltConfg_ member, each get and set first calls GetPltConfig, which adds the page setup when
    ''' none has that name, so reading an unknown name creates it in the drawing.
    ''' </summary>
    Default Friend Property PltConfg_Name(ByVal PageSetupName As String) As String
        Get
            Call GetPltConfig(PageSetupName)
            Return _pltConfig.Name
        End Get
        Set(ByVal value As String)
            Call GetPltConfig(PageSetupName)
            _pltConfig.Name = value
        End Set
    End Property

    Friend Property PltConfg_ConfigName(ByVal PageSetupName As String) As String
        Get
            Call GetPltConfig(PageSetupName)
            Return _pltConfig.ConfigName
        End Get
        Set(ByVal value As String)
            Call GetPltConfig(PageSetupName)
            _pltConfig.ConfigName = value
        End Set
    End Property

    Friend Property PltConfg_CanonicalMediaName(ByVal PageSetupName As String) As String
        Get
            Call GetPltConfig(PageSetupName)
            Return _pltConfig.CanonicalMediaName
        End Get
        Set(ByVal value As String)
            Call GetPltConfig(PageSetupName)
            _pltConfig.CanonicalMediaName = value
        End Set
    End Property

    ''' <summary>
    ''' PlotOrigin is a Double array read with X at index 0 and Y at index 1, as GetPageSetup reads
    ''' it.
    ''' </summary>
    Friend Property PltConfg_PlotOrigin(ByVal PageSetupName As String) As Double()
        Get
            Call GetPltConfig(PageSetupName)
            Return _pltConfig.PlotOrigin
        End Get
        Set(ByVal value As Double())
            Call GetPltConfig(PageSetupName)
            _pltConfig.PlotOrigin = value
        End Set
    End Property

    Friend Property PltConfg_PlotRotation(ByVal PageSetupName As String) As Autodesk.AutoCAD.DatabaseServices.PlotRotation
        Get
            Call GetPltConfig(PageSetupName)
            Return _pltConfig.PlotRotation
        End Get
        Set(ByVal value As Autodesk.AutoCAD.DatabaseServices.PlotRotation)
            Call GetPltConfig(PageSetupName)
            _pltConfig.PlotRotation = value
        End Set
    End Property

    Friend Property PltConfg_PlotType(ByVal PageSetupName As String) As Autodesk.AutoCAD.DatabaseServices.PlotType
        Get
            Call GetPltConfig(PageSetupName)
            Return _pltConfig.PlotType
        End Get
        Set(ByVal value As Autodesk.AutoCAD.DatabaseServices.PlotType)
            Call GetPltConfig(PageSetupName)
            _pltConfig.PlotType = value
        End Set
    End Property

    Friend Property PltConfg_CenterPlot(ByVal PageSetupName As String) As Boolean
        Get
            Call GetPltConfig(PageSetupName)
            Return _pltConfig.CenterPlot
        End Get
        Set(ByVal value As Boolean)
            Call GetPltConfig(PageSetupName)
            _pltConfig.CenterPlot = value
        End Set
    End Property

    Friend Property PltConfg_PlotWithPlotStyles(ByVal PageSetupName As String) As Boolean
        Get
            Call GetPltConfig(PageSetupName)
            Return _pltConfig.PlotWithPlotStyles
        End Get
        Set(ByVal value As Boolean)
            Call GetPltConfig(PageSetupName)
            _pltConfig.PlotWithPlotStyles = value
        End Set
    End Property

    Friend Property PltConfg_ShowPlotStyles(ByVal PageSetupName As String) As Boolean
        Get
            Call GetPltConfig(PageSetupName)
            Return _pltConfig.ShowPlotStyles
        End Get
        Set(ByVal value As Boolean)
            Call GetPltConfig(PageSetupName)
            _pltConfig.ShowPlotStyles = value
        End Set
    End Property

    Friend Property PltConfg_StyleSheet(ByVal PageSetupName As String) As String
        Get
            Call GetPltConfig(PageSetupName)
            Return _pltConfig.StyleSheet
        End Get
        Set(ByVal value As String)
            Call GetPltConfig(PageSetupName)
            _pltConfig.StyleSheet = value
        End Set
    End Property

    Friend Property PltConfg_PaperUnits(ByVal PageSetupName As String) As Autodesk.AutoCAD.DatabaseServices.PlotPaperUnit
        Get
            Call GetPltConfig(PageSetupName)
            Return _pltConfig.PaperUnits
        End Get
        Set(ByVal value As Autodesk.AutoCAD.DatabaseServices.PlotPaperUnit)
            Call GetPltConfig(PageSetupName)
            _pltConfig.PaperUnits = value
        End Set
    End Property

    Friend Property PltConfg_PlotHidden(ByVal PageSetupName As String) As Boolean
        Get
            Call GetPltConfig(PageSetupName)
            Return _pltConfig.PlotHidden
        End Get
        Set(ByVal value As Boolean)
            Call GetPltConfig(PageSetupName)
            _pltConfig.PlotHidden = value
        End Set
    End Property

    Friend Property PltConfg_PlotViewportBorders(ByVal PageSetupName As String) As Boolean
        Get
            Call GetPltConfig(PageSetupName)
            Return _pltConfig.PlotViewportBorders
        End Get
        Set(ByVal value As Boolean)
            Call GetPltConfig(PageSetupName)
            _pltConfig.PlotViewportBorders = value
        End Set
    End Property

    Friend Property PltConfg_PlotViewportsFirst(ByVal PageSetupName As String) As Boolean
        Get
            Call GetPltConfig(PageSetupName)
            Return _pltConfig.PlotViewportsFirst
        End Get
        Set(ByVal value As Boolean)
            Call GetPltConfig(PageSetupName)
            _pltConfig.PlotViewportsFirst = value
        End Set
    End Property

    Friend Property PltConfg_PlotWithLineweights(ByVal PageSetupName As String) As Boolean
        Get
            Call GetPltConfig(PageSetupName)
            Return _pltConfig.PlotWithLineweights
        End Get
        Set(ByVal value As Boolean)
            Call GetPltConfig(PageSetupName)
            _pltConfig.PlotWithLineweights = value
        End Set
    End Property

    Friend Property PltConfg_ScaleLineweights(ByVal PageSetupName As String) As Boolean
        Get
            Call GetPltConfig(PageSetupName)
            Return _pltConfig.ScaleLineweights
        End Get
        Set(ByVal value As Boolean)
            Call GetPltConfig(PageSetupName)
            _pltConfig.ScaleLineweights = value
        End Set
    End Property

    Friend Property PltConfg_StandardScale(ByVal PageSetupName As String) As Double
        Get
            Call GetPltConfig(PageSetupName)
            Return _pltConfig.StandardScale
        End Get
        Set(ByVal value As Double)
            Call GetPltConfig(PageSetupName)
            _pltConfig.StandardScale = value
        End Set
    End Property

    ''' <summary>
    ''' Numerator and Denominator go to SetCustomScale unchanged; for example, 1 and 100 make one
    ''' paper unit stand for 100 drawing units.
    ''' </summary>
    Friend Sub PltConfg_SetCustomScale(ByVal PageSetupName As String, ByVal Numerator As Double, ByVal Denominator As Double)
        Call GetPltConfig(PageSetupName)
        _pltConfig.SetCustomScale(Numerator, Denominator)
    End Sub

    ''' <summary>
    ''' Looks up the page setup by name and, when Item throws because the name is absent, adds one
    ''' with that name. Finally refreshes the device information for whichever configuration
    ''' _pltConfig now holds. Each call replaces _pltConfig, so only the last requested page setup
    ''' stays cached.
    ''' </summary>
    Private Sub GetPltConfig(ByVal PageSetupName As String)
        Try
            _pltConfig = _acadDoc.PlotConfigurations.Item(PageSetupName)
        Catch
            _pltConfig = _acadDoc.PlotConfigurations.Add(PageSetupName)
        Finally
            _pltConfig.RefreshPlotDeviceInfo()
        End Try
    End Sub

    ''' <summary>
    ''' Returns one ArrayList per page setup in the captured document, each with twenty entries in a
    ''' fixed order. The order is: name, device, media, center flag, origin X, origin Y, rotation,
    ''' plot type, plot-styles flag, show-styles flag, style sheet, paper units, hidden, viewport
    ''' borders, viewports first, lineweights, scale lineweights, standard scale, and the
    ''' custom-scale numerator and denominator.
    ''' </summary>
    Friend Function GetPageSetup() As ArrayList()
        Dim PageSetupList As New ArrayList
        Dim resultlist() As ArrayList = Nothing
        Dim intCount As Integer, intMaxCount As Integer
        Dim AcadPltConfig As Autodesk.AutoCAD.Interop.Common.AcadPlotConfiguration
        Dim PlotOrigin() As Double
        Dim Custom1 As Double, Custom2 As Double
        Try
            intMaxCount = _acadDoc.PlotConfigurations.Count - 1
            ' With no page setups, the result still has one slot, left Nothing, rather than being
            ' an empty array.
            If intMaxCount < 0 Then intMaxCount = 0
            ReDim resultlist(intMaxCount)
            intCount = 0
            For Each AcadPltConfig In _acadDoc.PlotConfigurations
                PlotOrigin = AcadPltConfig.PlotOrigin
                PageSetupList.Add(AcadPltConfig.Name.ToString)
                PageSetupList.Add(AcadPltConfig.ConfigName)
                PageSetupList.Add(AcadPltConfig.CanonicalMediaName)
                PageSetupList.Add(AcadPltConfig.CenterPlot)
                PageSetupList.Add(PlotOrigin(0))
                PageSetupList.Add(PlotOrigin(1))
                PageSetupList.Add(AcadPltConfig.PlotRotation)
                PageSetupList.Add(AcadPltConfig.PlotType)
                PageSetupList.Add(AcadPltConfig.PlotWithPlotStyles)
                PageSetupList.Add(AcadPltConfig.ShowPlotStyles)
                PageSetupList.Add(AcadPltConfig.StyleSheet)
                PageSetupList.Add(AcadPltConfig.PaperUnits)
                PageSetupList.Add(AcadPltConfig.PlotHidden)
                PageSetupList.Add(AcadPltConfig.PlotViewportBorders)
                PageSetupList.Add(AcadPltConfig.PlotViewportsFirst)
                PageSetupList.Add(AcadPltConfig.PlotWithLineweights)
                PageSetupList.Add(AcadPltConfig.ScaleLineweights)
                PageSetupList.Add(AcadPltConfig.StandardScale)
                AcadPltConfig.GetCustomScale(Custom1, Custom2)
                PageSetupList.Add(Custom1)
                PageSetupList.Add(Custom2)
                ' The list always holds twenty entries here, so each pass clones it into the next
                ' slot and clears it for reuse; the clone keeps the slots independent of each
                ' other.
                If PageSetupList.Count > 0 Then
                    resultlist(intCount) = PageSetupList.Clone()
                    PageSetupList.Clear()
                End If
                intCount += 1
            Next
            Return resultlist
        Catch ex As Autodesk.AutoCAD.Runtime.Exception
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Reads the same twenty-entry lists from a drawing file without opening it in the editor. It
    ''' uses a side database obtained through the application's GetInterfaceObject and opened on
    ''' FileName, so its layout and edge cases match GetPageSetup.
    ''' </summary>
    Friend Function GetPageSetupDBX(ByVal FileName As String) As ArrayList()
        Dim PageSetupList As New ArrayList
        Dim db As New Autodesk.AutoCAD.Interop.Common.AxDbDocument
        Dim resultlist() As ArrayList = Nothing
        Dim intCount As Integer, intMaxCount As Integer
        Dim AcadPltConfig As Autodesk.AutoCAD.Interop.Common.AcadPlotConfiguration
        Dim PlotOrigin() As Double
        Dim Custom1 As Double, Custom2 As Double
        Try
            db = CType(_acadApp.GetInterfaceObject("ObjectDBX.AxDbDocument.17"), Autodesk.AutoCAD.Interop.Common.AxDbDocument)
            db.Open(FileName)
            intMaxCount = db.PlotConfigurations.Count - 1
            If intMaxCount < 0 Then intMaxCount = 0
            ReDim resultlist(intMaxCount)
            intCount = 0
            ' Iterates the side database's plot configurations instead of the captured document's.
            For Each AcadPltConfig In db.PlotConfigurations
                PlotOrigin = AcadPltConfig.PlotOrigin
                PageSetupList.Add(AcadPltConfig.Name.ToString)
                PageSetupList.Add(AcadPltConfig.ConfigName)
                PageSetupList.Add(AcadPltConfig.CanonicalMediaName)
                PageSetupList.Add(AcadPltConfig.CenterPlot)
                PageSetupList.Add(PlotOrigin(0))
                PageSetupList.Add(PlotOrigin(1))
                PageSetupList.Add(AcadPltConfig.PlotRotation)
                PageSetupList.Add(AcadPltConfig.PlotType)
                PageSetupList.Add(AcadPltConfig.PlotWithPlotStyles)
                PageSetupList.Add(AcadPltConfig.ShowPlotStyles)
                PageSetupList.Add(AcadPltConfig.StyleSheet)
                PageSetupList.Add(AcadPltConfig.PaperUnits)
                PageSetupList.Add(AcadPltConfig.PlotHidden)
                PageSetupList.Add(AcadPltConfig.PlotViewportBorders)
                PageSetupList.Add(AcadPltConfig.PlotViewportsFirst)
                PageSetupList.Add(AcadPltConfig.PlotWithLineweights)
                PageSetupList.Add(AcadPltConfig.ScaleLineweights)
                PageSetupList.Add(AcadPltConfig.StandardScale)
                AcadPltConfig.GetCustomScale(Custom1, Custom2)
                PageSetupList.Add(Custom1)
                PageSetupList.Add(Custom2)
                If PageSetupList.Count > 0 Then
                    resultlist(intCount) = PageSetupList.Clone()
                    PageSetupList.Clear()
                End If
                intCount += 1
            Next
            Return resultlist
        Catch ex As Autodesk.AutoCAD.Runtime.Exception
            ' As in GetPageSetup, only runtime exceptions return Nothing; any other exception
            ' propagates after Finally has released db.
            Return Nothing
        Finally
            ' Releasing the side database closes its file.
            If System.Runtime.InteropServices.Marshal.IsComObject(db) Then System.Runtime.InteropServices.Marshal.ReleaseComObject(db)
        End Try
    End Function

    ''' <summary>
    ''' Layout counterpart of ModelCrosshairColor.
    ''' </summary>
    Friend Property LayoutCrosshairColor() As UInt32
        Get
            Return _acadDoc.Application.Preferences.Display.LayoutCrosshairColor
        End Get
        Set(ByVal Value As UInt32)
            _acadDoc.Application.Preferences.Display.LayoutCrosshairColor = Value
        End Set
    End Property

    ''' <summary>
    ''' This checks the block table of _acadDoc's database, where InsertMS and InsertPS insert.
    ''' </summary>
    Private Function IsBlockExist(ByVal Bname As String) As Boolean
        ' Converts the COM document back to its managed Document and checks the block table inside
        ' a read-only transaction. The transaction is committed on success, aborted on error, and
        ' disposed in both cases. Any error reports the block as absent, which sends InsertMS and
        ' InsertPS to the file path.
        Dim db As Database = Document.FromAcadDocument(_acadDoc).Database
        Dim tm As TransactionManager = db.TransactionManager
        Dim myT As Transaction = tm.StartTransaction()
        Dim result As Boolean = False
        Try
            Dim ourBlkTbl As BlockTable
            ourBlkTbl = DirectCast(myT.GetObject(db.BlockTableId, OpenMode.ForRead), BlockTable)
            If ourBlkTbl.Has(Bname) Then result = True
            myT.Commit()
        Catch
            result = False
            myT.Abort()
        Finally
            myT.Dispose()
        End Try
        Return result
    End Function

End Class
