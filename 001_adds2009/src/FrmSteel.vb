' Drives a dialog that draws steel members in the current AutoCAD drawing from an XML catalog of
' named sections. One tab covers H-shaped sections with six parameters, the other covers pipes
' with outer diameter and wall thickness. Choosing a tab or a data file loads that catalog into
' the shared XML document and fills the member-name list; choosing a name copies its A to F values
' into the parameter boxes. OK validates the input, hides the form, draws sections, text labels or
' multileaders until the user stops picking, then stores the dialog state so the next Load
' restores it. Save and Delete edit the catalog in memory and write it back to the current tab's
' file, and Option Compare Text makes string = and Select Case comparisons here ignore case.
Option Compare Text

Imports System.Xml
Imports Autodesk.AutoCAD.Geometry
Imports Autodesk.AutoCAD.DatabaseServices

Imports adds.SysVar
Imports adds.Tools
Imports adds.Message

Public Class FrmSteel

    'XML読込み用変数
    Private _XmlDoc As XmlDocument
    Private _MainXmlNode As XmlNode
    ''' <summary>
    ''' The shared instance from GetInstance; DataFileChanged loads the chosen catalog into it, and
    ''' _XmlDoc is taken from its XmlDoc, so every lookup, insert, delete and save in this form
    ''' works on that one document.
    ''' </summary>
    Private _XMLadds As adds.XMLadds = adds.XMLadds.GetInstance

    'XML保存用変数
    Private _XmlFileName As String

    ''' <summary>
    ''' Reads and writes the Steel* environment values that carry the dialog settings between uses,
    ''' and supplies AddsLocation for the default catalogs.
    ''' </summary>
    Private AcadReg As adds.AcadRegistry = adds.AcadRegistry.GetInstance

    Public Sub New()

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' Fills the layer, text style and multileader style lists from the drawing, falling back to
    ''' the current system variable when a list can't be read. It then picks the catalog files,
    ''' loads the one for the visible tab, and restores the last name, anchor, output type and
    ''' layer. Any exception ends the remaining steps without a message, leaving the controls as
    ''' they stand.
    ''' </summary>
    Private Sub FrmSteel_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load

        Try

            '画層
            Dim lylst As ArrayList = Nothing
            If getLayerNames(lylst) Then
                Dim lyr As String
                For Each lyr In lylst
                    ComboBoxLyr.Items.Add(lyr)
                Next
            Else
                ComboBoxLyr.Items.Add(SysVarString("CLAYER"))
            End If
            ComboBoxLyr.Text = SysVarString("CLAYER")

            '文字スタイル
            Dim txtlst As ArrayList = Nothing
            If getTextStyleNames(txtlst) Then
                Dim txt As String
                For Each txt In txtlst
                    ComboBoxTxt.Items.Add(txt)
                Next
            Else
                ComboBoxTxt.Items.Add(SysVarString("TEXTSTYLE"))
            End If
            ComboBoxTxt.Text = SysVarString("TEXTSTYLE")

            '引出線スタイル
            Dim ldrlst As ArrayList = Nothing
            If getMLeaderStyleNames(ldrlst) Then
                Dim ldr As String
                For Each ldr In ldrlst
                    ComboBoxLdr.Items.Add(ldr)
                Next
            Else
                ComboBoxLdr.Items.Add(SysVarString("CMLEADERSTYLE"))
            End If
            ComboBoxLdr.Text = SysVarString("CMLEADERSTYLE")

            Dim dfile As String = String.Empty
            Dim addsdir As String = AcadReg.AddsLocation

            ' A stored path that exists is used as is; a stored value that doesn't exist as given
            ' is resolved with FindFile; no stored value falls back to the default catalog. That
            ' default is AddsLocation joined with no separator, so AddsLocation must end with one.
            dfile = AcadReg.GetEnvA("SteelDname1")
            If IO.File.Exists(dfile) Then
                TextBoxDfile1.Text = dfile
            ElseIf dfile <> String.Empty Then
                TextBoxDfile1.Text = FindFile(dfile)
            Else
                TextBoxDfile1.Text = addsdir & "LISP/Catalog/H形鋼.xml"
            End If

            dfile = AcadReg.GetEnvA("SteelDname2")
            If IO.File.Exists(dfile) Then
                TextBoxDfile2.Text = dfile
            ElseIf dfile <> String.Empty Then
                TextBoxDfile2.Text = FindFile(dfile)
            Else
                TextBoxDfile2.Text = addsdir & "LISP/Catalog/鋼管(STK).xml"
            End If

            ' Only the selected tab's catalog is loaded. For tab 1 the tab handler is called so
            ' the H-section boxes are also hidden; tab 0 needs no layout change, so its file is
            ' loaded directly.
            If TabControl1.SelectedIndex = 1 Then
                Call TabControl1_SelectedIndexChanged(Me, EventArgs.Empty)
            ElseIf TextBoxDfile1.Text <> String.Empty Then
                DataFileChanged(TextBoxDfile1.Text)
            End If

            Dim sname As String = String.Empty

            If sname = String.Empty Then
                sname = AcadReg.GetEnvA("SteelName")
            End If
            ' Selecting index 0 first loads the first member's parameters through NameChanged; the
            ' saved name then replaces it when the list holds it. Items.Contains is a library
            ' call, so Option Compare Text does not apply to that check.
            ComboBoxName.SelectedIndex = 0
            If sname <> String.Empty AndAlso ComboBoxName.Items.Contains(sname) Then ComboBoxName.Text = sname

            Dim spoint As String = String.Empty
            spoint = AcadReg.GetEnvA("SteelPonit")
            ' The stored value is the name of the radio button SaveInputData found checked; an
            ' empty or unknown value leaves the designer default.
            Select Case spoint
                Case "RadioButtonTL"
                    Me.RadioButtonTL.Checked = True
                Case "RadioButtonTC"
                    Me.RadioButtonTC.Checked = True
                Case "RadioButtonTR"
                    Me.RadioButtonTR.Checked = True
                Case "RadioButtonML"
                    Me.RadioButtonML.Checked = True
                Case "RadioButtonMC"
                    Me.RadioButtonMC.Checked = True
                Case "RadioButtonMR"
                    Me.RadioButtonMR.Checked = True
                Case "RadioButtonBL"
                    Me.RadioButtonBL.Checked = True
                Case "RadioButtonBC"
                    Me.RadioButtonBC.Checked = True
                Case "RadioButtonBR"
                    Me.RadioButtonBR.Checked = True
            End Select

            Dim stype As String = String.Empty
            stype = AcadReg.GetEnvA("SteelType")
            If stype <> String.Empty Then
                Select Case stype
                    Case "TypeSec"
                        Me.TypeSec.Checked = True
                    Case "TypeText"
                        Me.TypeText.Checked = True
                    Case "TypeLeader"
                        Me.TypeLeader.Checked = True
                End Select
            End If

            Dim slayer As String = String.Empty
            slayer = AcadReg.GetEnvA("SteelLayer")
            ' A stored layer replaces the current-layer default set above.
            If slayer <> String.Empty Then ComboBoxLyr.Text = slayer

        Catch ex As Exception
        End Try

    End Sub

    Private Sub ButtonOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonOK.Click

        ' CheckInputData is called before the name check, and rejects empty or non-numeric text.
        If CheckInputData() = False Then
            CriticalMessage("パラメータは 0 より大きい数字を入れてください")
            Exit Sub
        End If

        If ComboBoxName.Text = String.Empty Then
            CriticalMessage("部材名を選択してください")
            Exit Sub
        End If

        ' The form is hidden so points can be picked in the drawing; it comes back only after the
        ' drawing loop ends and the settings are stored.
        Me.Hide()

        ' If none of the three type buttons is checked nothing is drawn, but the settings are
        ' still stored.
        If Me.TypeSec.Checked = True Then
            Call DrawingSteel()
        ElseIf Me.TypeText.Checked = True Then
            Call DrawingText()
        ElseIf Me.TypeLeader.Checked = True Then
            Call DrawingLeader()
        End If

        ' Settings are stored only after a run from OK, never on Cancel.
        Call SaveInputData()

        Me.Show()

    End Sub

    Private Sub ButtonCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonCancel.Click
        Me.Close()
    End Sub

    'タブが変わるときに Dfile をセットする
    Private Sub TabControl1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TabControl1.SelectedIndexChanged
        'Tab1 = 0
        'Tab2 = 1
        Dim dfile As String = String.Empty
        ' Tab 0 is the H section, which uses all six parameters. Tab 1 is the pipe, which uses
        ' only P1 and P2, so the other inputs and display boxes are hidden and TextBox2 is moved
        ' for that layout. Either way the tab's catalog is reloaded, which replaces the name list
        ' and the parameter values.
        Select Case TabControl1.SelectedIndex
            Case 0
                dfile = TextBoxDfile1.Text
                Me.TextBoxP3.Visible = True
                Me.TextBoxP4.Visible = True
                Me.TextBoxP5.Visible = True
                Me.TextBoxP6.Visible = True
                Me.TextBox3.Visible = True
                Me.TextBox4.Visible = True
                Me.TextBox5.Visible = True
                Me.TextBox2.Location = New System.Drawing.Point(204, 230)
            Case 1
                dfile = TextBoxDfile2.Text
                Me.TextBoxP3.Visible = False
                Me.TextBoxP4.Visible = False
                Me.TextBoxP5.Visible = False
                Me.TextBoxP6.Visible = False
                Me.TextBox3.Visible = False
                Me.TextBox4.Visible = False
                Me.TextBox5.Visible = False
                Me.TextBox2.Location = New System.Drawing.Point(304, 190)
        End Select
        Call DataFileChanged(dfile)

    End Sub
    '参照ボタン「データファイル読込み」
    Private Sub ButtonRef1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonRef1.Click
        Call SelectDataFile()
    End Sub

    Private Sub ButtonRef2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonRef2.Click
        Call SelectDataFile()
    End Sub

    ''' <summary>
    ''' Works on the path box of the selected tab. The catalog is reloaded only when the dialog
    ''' returns a different, non-empty path, so cancelling or choosing the same file keeps the
    ''' current list and whatever is typed in the boxes.
    ''' </summary>
    Private Sub SelectDataFile()

        Dim DfileBox As TextBox = Nothing
        Select Case Me.TabControl1.SelectedIndex
            Case 0
                DfileBox = TextBoxDfile1 '今の設定値
            Case 1
                DfileBox = TextBoxDfile2 '今の設定値
        End Select
        Dim bfDfile As String = DfileBox.Text

        With OpenFileDialog1                   'ダイアログの表示
            .Filter = "データ (*.xml)|*.xml"
            .Title = "データファイルを選択"
            .CheckFileExists = True
            If OpenFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
                If Len(.FileName) = 0 Then
                    CriticalMessage("データファイル名の取得に失敗しました。")
                    Exit Sub
                Else
                    DfileBox.Text = .FileName
                End If
            End If
        End With

        If DfileBox.Text = bfDfile Or DfileBox.Text = String.Empty Then
            '何もしない
        Else
            DataFileChanged(DfileBox.Text)
        End If

    End Sub

    '登録ボタン
    Private Sub ButtonSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonSave1.Click, ButtonSave2.Click

        ' CheckName returns True when the name already exists, so a name can be added only once
        ' per catalog, with case ignored.
        If CheckName() Then
            CriticalMessage("部材名が重複しています。")
            Exit Sub
        End If

        If CheckInputData() = False Then
            CriticalMessage("パラメータは 0 より大きい数字を入れてください")
            Exit Sub
        End If

        Call AddSteelData()

    End Sub


    ''' <summary>
    ''' Builds the new Section in a separate XMLadds2 document, which the Using block disposes, then
    ''' copies it into the loaded catalog. It holds the Name, A to F from the six parameter boxes,
    ''' and W, Az, Ax, Ay, Ix, Iy and J as empty elements. All six boxes are written even on the
    ''' pipe tab, where P3 to P6 are hidden. The name is then added to the list and the catalog is
    ''' saved to the current tab's file.
    ''' </summary>
    Private Sub AddSteelData()

        Dim secname As String = ComboBoxName.Text
        Using XMLadds2 As adds.XMLadds2 = New adds.XMLadds2

            '子データを作成
            With XMLadds2.XmlDoc

                Dim xmlSection As XmlElement

                'セクション要素を作成
                xmlSection = .CreateElement("Section")
                ' The Section becomes the scratch document's root, which is why the path /Section
                ' finds it below.
                .AppendChild(xmlSection)

                'セクション要素の子要素を作成
                Dim elm As XmlElement
                elm = .CreateElement("Name")
                elm.AppendChild(.CreateTextNode(secname))
                xmlSection.AppendChild(elm)

                ' Element names A to F match what NameChanged reads back into P1 to P6, so a saved
                ' member reloads into the same boxes.
                Dim element() As String = {"A", "B", "C", "D", "E", "F"}
                Dim i As Integer
                For i = 0 To 5
                    elm = .CreateElement(element(i))
                    Select Case i
                        Case 0
                            elm.AppendChild(.CreateTextNode(TextBoxP1.Text))
                        Case 1
                            elm.AppendChild(.CreateTextNode(TextBoxP2.Text))
                        Case 2
                            elm.AppendChild(.CreateTextNode(TextBoxP3.Text))
                        Case 3
                            elm.AppendChild(.CreateTextNode(TextBoxP4.Text))
                        Case 4
                            elm.AppendChild(.CreateTextNode(TextBoxP5.Text))
                        Case 5
                            elm.AppendChild(.CreateTextNode(TextBoxP6.Text))
                    End Select
                    xmlSection.AppendChild(elm)
                Next

                Dim element2() As String = {"W", "Az", "Ax", "Ay", "Ix", "Iy", "J"}
                Dim j As Integer
                For j = 0 To 6
                    elm = .CreateElement(element2(j))
                    elm.AppendChild(.CreateTextNode(""))
                    xmlSection.AppendChild(elm)
                Next

                Dim xmlOrgElement As XmlNode
                ' A node from another XmlDocument can't be appended directly, so ImportNode makes
                ' a deep copy owned by _XmlDoc. The copy goes under the first Sections element
                ' found anywhere in the catalog.
                xmlOrgElement = _XmlDoc.SelectSingleNode("//Sections")
                xmlOrgElement.AppendChild(_XmlDoc.ImportNode(.SelectSingleNode("/Section"), True))

            End With

        End Using

        'コンボボックスに登録
        ComboBoxName.Items.Add(ComboBoxName.Text)

        ' Saving right away keeps the file in step with the list; the target file is chosen by the
        ' tab selected now.
        Call SaveSteelData()

    End Sub

    '削除ボタン
    Private Sub ButtonDel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonDel1.Click, ButtonDel2.Click

        ' After Yes, the Section whose Name matches the combo text is removed from the catalog,
        ' the selected list entry is removed, and the catalog is saved to the current tab's file.
        Dim secname As String = ComboBoxName.Text
        Dim res As MsgBoxResult = MsgBox("部材名：" & secname & vbCrLf & "を削除します", MsgBoxStyle.Exclamation Or MsgBoxStyle.YesNo Or MsgBoxStyle.Critical)
        If res = MsgBoxResult.Yes Then
            ' This XPath comparison is exact: Option Compare Text does not reach XPath, unlike the
            ' case-insensitive name check in CheckName.
            Dim strXPath As String = "Sections/Section[Name='" & secname & "']"
            Dim xmlNode As XmlNode = _XmlDoc.SelectSingleNode(strXPath)
            ' A typed name that is not in the catalog has nothing to delete.
            If xmlNode Is Nothing Then
                ErrMessage("部材名の削除に失敗しました")
                Exit Sub
            End If

            xmlNode.ParentNode.RemoveChild(xmlNode)

            'コンボボックスから該当データを削除
            ComboBoxName.Items.RemoveAt(ComboBoxName.SelectedIndex)

            Call SaveSteelData()

        Else
            '何もしない
        End If

    End Sub

    ''' <summary>
    ''' Writes the whole shared document over the file named in the selected tab's path box. The
    ''' catalog loaded must be that same tab's, or one catalog's content lands in the other file.
    ''' </summary>
    Private Sub SaveSteelData()

        Dim strFname As String = String.Empty
        Select Case TabControl1.SelectedIndex
            Case 0
                strFname = TextBoxDfile1.Text
            Case 1
                strFname = TextBoxDfile2.Text
        End Select
        _XmlDoc.Save(strFname)

    End Sub

    ''' <summary>
    ''' Fires on every selection change, including the SelectedIndex = 0 set after each load, so the
    ''' parameter boxes follow the selected member.
    ''' </summary>
    Private Sub ComboBoxName_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBoxName.SelectedIndexChanged

        Call NameChanged(ComboBoxName.Text)

    End Sub

    ''' <summary>
    ''' Scans each Section with a Name for one equal to the combo text; under Option Compare Text,
    ''' names that differ only in case count as equal. An exception is reported and leaves the
    ''' result False, so the caller treats the name as new.
    ''' </summary>
    Private Function CheckName() As Boolean

        Dim strName As String = ComboBoxName.Text
        CheckName = False

        Try

            _MainXmlNode = _XMLadds.RootXmlNode

            'ノードリストの作成 (a Section without a Name is skipped)
            Dim xmlNodeList As XmlNodeList = _XmlDoc.SelectNodes("Sections/Section[Name]")
            For Each xmlNode As XmlNode In xmlNodeList
                Dim xmlElement As XmlElement = xmlNode
                If xmlElement.GetElementsByTagName("Name")(0).InnerText = strName Then
                    CheckName = True
                    Exit Function
                End If
            Next xmlNode '次々とノードを取得する

        Catch ex As Exception
            ErrMessage(ex, "部材名チェックに失敗しました")
        End Try

    End Function

    ''' <summary>
    ''' Returns False when a required parameter of the selected tab is not a positive number. Or
    ''' does not short-circuit, so every CDbl in the condition runs: P1 = 200, P2 = 100, P3 = 0, P4
    ''' = 12 gives False through P3 &lt;= 0. P6 is checked on neither tab, and the pipe tab checks
    ''' only P1 and P2.
    ''' </summary>
    Private Function CheckInputData() As Boolean

        CheckInputData = True
        ' Empty or non-numeric text makes CDbl throw, and counts as a wrong parameter.
        Try
            Select Case TabControl1.SelectedIndex
                Case 0 'H型鋼
                    ' The fillet (P5) and the rotation are only checked for a number, because 0 is
                    ' valid: a section without fillets, or not turned.
                    If (CDbl(TextBoxP1.Text) <= 0 Or CDbl(TextBoxP2.Text) <= 0 Or _
                        (CDbl(TextBoxP3.Text) <= 0 Or CDbl(TextBoxP4.Text) <= 0)) Or _
                        Not IsNumeric(TextBoxP5.Text) Or Not IsNumeric(TextBoxRotate.Text) Then
                        CheckInputData = False
                    End If
                Case 1 '鋼管
                    If (CDbl(TextBoxP1.Text) <= 0 Or CDbl(TextBoxP2.Text) <= 0) Then
                        CheckInputData = False
                    End If
            End Select
        Catch ex As InvalidCastException
            CheckInputData = False
        End Try

    End Function

    '鋼材の作図
    Private Sub DrawingSteel()

        ' Repeats for each picked base point until GetPoint fails, drawing one member per pick
        ' from the current box values. The H branch draws only when the section type is checked,
        ' which holds whenever OK calls this method.
        Dim spt As New Point3d(0, 0, 0) '基準点原点

        Do
            If Not GetPoint("基準点を指示", spt) Then
                ErrMessage("基準点の取得に失敗しました。")
                Exit Do
            End If

            Dim mylayer As String
            Dim myfillet As Double
            Dim myangle As Double
            Dim myheight As Double
            Dim myflange As Double
            Dim mywidth As Double
            Dim mythick As Double
            Dim myweb As Double
            Dim objidAry() As ObjectId
            Dim plID As ObjectId
            Dim myplpts As Point2dCollection
            Dim mypt As Point3d
            Dim mypntID As ObjectId

            mylayer = ComboBoxLyr.Text
            Select Case TabControl1.SelectedIndex
                Case 0 'H形鋼
                    If Me.TypeSec.Checked = True Then
                        myheight = CDbl(TextBoxP1.Text)     'パラメータ(H)　せい(mm)
                        mywidth = CDbl(TextBoxP2.Text)      'パラメータ(B)　幅(mm)
                        myweb = CDbl(TextBoxP3.Text)        'パラメータ(t)　ウェブ厚(mm)
                        ' Halved because each web face sits half the thickness from the centre
                        ' line; t = 9 puts the faces at x - 4.5 and x + 4.5.
                        myweb = myweb / 2
                        myflange = CDbl(TextBoxP4.Text)     'パラメータ(tf)　フランジ厚(mm)
                        myfillet = CDbl(TextBoxP5.Text)     'パラメータ(r)　フィレット(mm)

                        'ポリラインポイント(下中央より)
                        myplpts = New Point2dCollection
                        ' The outline starts at the picked point, the bottom centre, and runs
                        ' clockwise: left half of the bottom flange, left web face, top flange,
                        ' right web face, right half of the bottom flange. This gives 16 vertices
                        ' without fillets and 20 with them.
                        myplpts.Add(New Point2d(spt.X, spt.Y))
                        '下フランジ左
                        myplpts.Add(New Point2d(spt.X - mywidth / 2, spt.Y))
                        myplpts.Add(New Point2d(spt.X - mywidth / 2, spt.Y + myflange))
                        If myfillet = 0 Then
                            'ウエブ左側面
                            myplpts.Add(New Point2d(spt.X - myweb, spt.Y + myflange))
                            myplpts.Add(New Point2d(spt.X - myweb, spt.Y + myheight / 2))
                            myplpts.Add(New Point2d(spt.X - myweb, spt.Y + myheight - myflange))
                        Else
                            'フィレットあり
                            myplpts.Add(New Point2d(spt.X - myweb - myfillet, spt.Y + myflange))
                            myplpts.Add(New Point2d(spt.X - myweb, spt.Y + myflange + myfillet))
                            myplpts.Add(New Point2d(spt.X - myweb, spt.Y + myheight / 2))
                            myplpts.Add(New Point2d(spt.X - myweb, spt.Y + myheight - myflange - myfillet))
                            myplpts.Add(New Point2d(spt.X - myweb - myfillet, spt.Y + myheight - myflange))
                        End If
                        '上フランジ
                        myplpts.Add(New Point2d(spt.X - mywidth / 2, spt.Y + myheight - myflange))
                        myplpts.Add(New Point2d(spt.X - mywidth / 2, spt.Y + myheight))
                        myplpts.Add(New Point2d(spt.X, spt.Y + myheight))
                        myplpts.Add(New Point2d(spt.X + mywidth / 2, spt.Y + myheight))
                        myplpts.Add(New Point2d(spt.X + mywidth / 2, spt.Y + myheight - myflange))

                        'ウエブ右側面
                        If myfillet = 0 Then
                            myplpts.Add(New Point2d(spt.X + myweb, spt.Y + myheight - myflange))
                            myplpts.Add(New Point2d(spt.X + myweb, spt.Y + myheight / 2))
                            myplpts.Add(New Point2d(spt.X + myweb, spt.Y + myflange))
                        Else
                            myplpts.Add(New Point2d(spt.X + myweb + myfillet, spt.Y + myheight - myflange))
                            myplpts.Add(New Point2d(spt.X + myweb, spt.Y + myheight - myflange - myfillet))
                            myplpts.Add(New Point2d(spt.X + myweb, spt.Y + myheight / 2))
                            myplpts.Add(New Point2d(spt.X + myweb, spt.Y + myflange + myfillet))
                            myplpts.Add(New Point2d(spt.X + myweb + myfillet, spt.Y + myflange))
                        End If
                        '下フランジ右
                        myplpts.Add(New Point2d(spt.X + mywidth / 2, spt.Y + myflange))
                        myplpts.Add(New Point2d(spt.X + mywidth / 2, spt.Y))

                        ' Anchor points are measured on the shape as drawn with its bottom centre
                        ' at the pick. The top row is at y + H, the middle row at y + H/2, and the
                        ' sides at x - B/2 and x + B/2. B = 100, H = 200 with TR gives (x + 50, y
                        ' + 200); Select Case True takes the first checked button.
                        Select Case True
                            Case RadioButtonTL.Checked
                                mypt = New Point3d(spt.X - mywidth / 2, spt.Y + myheight, spt.Z)
                            Case RadioButtonTC.Checked '上中
                                mypt = New Point3d(spt.X, spt.Y + myheight, spt.Z)
                            Case RadioButtonTR.Checked
                                mypt = New Point3d(spt.X + mywidth / 2, spt.Y + myheight, spt.Z)
                            Case RadioButtonML.Checked
                                mypt = New Point3d(spt.X - mywidth / 2, spt.Y + myheight / 2, spt.Z)
                            Case RadioButtonMC.Checked '中央
                                mypt = New Point3d(spt.X, spt.Y + myheight / 2, spt.Z)
                            Case RadioButtonMR.Checked
                                mypt = New Point3d(spt.X + mywidth / 2, spt.Y + myheight / 2, spt.Z)
                            Case RadioButtonBL.Checked
                                mypt = New Point3d(spt.X - mywidth / 2, spt.Y, spt.Z)
                            Case RadioButtonBC.Checked '下中
                                mypt = spt
                            Case RadioButtonBR.Checked
                                mypt = New Point3d(spt.X + mywidth / 2, spt.Y, spt.Z)
                        End Select
                        plID = New ObjectId()
                        ' Each bulge entry i belongs to the segment from vertex i to vertex i + 1.
                        ' Entries 3, 6, 13 and 16 are the four segments that join a flange edge to
                        ' a web face; all other segments stay straight with bulge 0.
                        If myfillet > 0 Then
                            Dim myblg As DoubleCollection = New DoubleCollection
                            ' A polyline bulge is the tangent of a quarter of the arc's included
                            ' angle, so tan(22.5°) ≈ 0.4142 gives a 90° arc; the expression turns
                            ' 22.5° into radians.
                            Dim blg As Double = Math.Tan(22.5 / 360 * (Math.PI * 2))
                            For i As Integer = 0 To 20
                                If i = 3 Or i = 6 Or i = 13 Or i = 16 Then
                                    myblg.Add(blg)
                                Else
                                    myblg.Add(0)
                                End If
                            Next
                            plID = CreatePLine(myplpts, myblg, True, mylayer, Nothing, "", 1, LineWeight.ByLayer, False)
                        Else
                            plID = CreatePLine(myplpts, True, mylayer, Nothing, "", 1, LineWeight.ByLayer, False)
                        End If
                        '基準点
                        Dim kijunpt As New Point3d(spt.X, spt.Y + myheight / 2, spt.Z)
                        Dim defLayer As String = "Defpoints"
                        Call GetLayer(defLayer, 7)
                        mypntID = CreatePoint(kijunpt, defLayer, Nothing)

                        ' Both objects get the same anchor and picked point, so they move
                        ' together; with BC the two points are equal and the bottom centre stays
                        ' on the pick.
                        EntMove(plID, mypt, spt)
                        EntMove(mypntID, mypt, spt)

                        ' Degrees become radians about the picked point, so 90 gives π/2; zero
                        ' skips the rotation.
                        myangle = CDbl(TextBoxRotate.Text)
                        If myangle <> 0 Then
                            EntRotate(plID, spt, myangle / 180 * Math.PI)
                            EntRotate(mypntID, spt, myangle / 180 * Math.PI)
                        End If

                        'ObjIDのOJBグループ化
                        objidAry = {plID, mypntID}

                        CreateGroup(objidAry, "", True)

                    End If

                Case 1 '鋼管
                    ' P1 is the outer diameter and P2 the wall thickness, so the circles get radii
                    ' D/2 and D/2 - t: D = 100, t = 5 gives 50 and 45. Anchors lie on the square
                    ' around the circles, so MC leaves them centred on the pick; this branch
                    ' applies no rotation.
                    mywidth = CDbl(TextBoxP1.Text)      'パラメータ　外径(mm)
                    mythick = CDbl(TextBoxP2.Text)      'パラメータ(t)　肉厚(mm)

                    Select Case True
                        Case RadioButtonTL.Checked
                            mypt = New Point3d(spt.X - mywidth / 2, spt.Y + mywidth / 2, spt.Z)
                        Case RadioButtonTC.Checked '上中
                            mypt = New Point3d(spt.X, spt.Y + mywidth / 2, spt.Z)
                        Case RadioButtonTR.Checked
                            mypt = New Point3d(spt.X + mywidth / 2, spt.Y + mywidth / 2, spt.Z)
                        Case RadioButtonML.Checked
                            mypt = New Point3d(spt.X - mywidth / 2, spt.Y, spt.Z)
                        Case RadioButtonMC.Checked '中央
                            mypt = spt
                        Case RadioButtonMR.Checked
                            mypt = New Point3d(spt.X + mywidth / 2, spt.Y, spt.Z)
                        Case RadioButtonBL.Checked
                            mypt = New Point3d(spt.X - mywidth / 2, spt.Y - mywidth / 2, spt.Z)
                        Case RadioButtonBC.Checked '下中
                            mypt = New Point3d(spt.X, spt.Y - mywidth / 2, spt.Z)
                        Case RadioButtonBR.Checked '下右
                            mypt = New Point3d(spt.X + mywidth / 2, spt.Y - mywidth / 2, spt.Z)
                    End Select

                    '外円・内円
                    Dim plIDa, plIDi As ObjectId
                    plIDa = CreateCircle(spt, mywidth / 2, mylayer, Nothing, "", 1, LineWeight.ByLayer)
                    plIDi = CreateCircle(spt, mywidth / 2 - mythick, mylayer, Nothing, "", 1, LineWeight.ByLayer)

                    EntMove(plIDa, mypt, spt)
                    EntMove(plIDi, mypt, spt)

            End Select

        Loop

    End Sub

    '文字の作図
    Private Sub DrawingText()

        ' Places the member name as left-aligned baseline text until either pick fails. The first
        ' pick is the insertion point, and the angle is that of pt2 - pt1 from the X axis in
        ' radians; a second pick up and to the right at 45° gives π/4.
        Dim secname As String = ComboBoxName.Text
        Dim mylayer As String = ComboBoxLyr.Text
        Dim mystyle As String = ComboBoxTxt.Text
        Dim pt1, pt2 As New Point3d

        Dim myFlag As Boolean = False
        If SysVarInteger("Dimanno") = 1 Then myFlag = True '異尺度対応 OFF=0 ON=1

        Do

            If Not GetPoint("文字列の始点を指定", pt1) Then
                AcadMessage("文字列の始点が指定されませんでした")
                Exit Do
            End If
            If Not GetPoint2("文字列の角度を指定", pt1, pt2) Then
                AcadMessage("文字列の角度が指定されませんでした")
                Exit Do
            End If
            Dim vctr As New Vector2d(pt2.X - pt1.X, pt2.Y - pt1.Y)
            Dim myangle As Double = vctr.Angle
            CreateText(pt1, secname, 0, myangle, mylayer, mystyle, TextVerticalMode.TextBase, TextHorizontalMode.TextLeft, Nothing, myFlag, False, LineWeight.ByLayer)

        Loop

    End Sub

    '引出線の作図
    Private Sub DrawingLeader()

        ' Places multileaders carrying the member name, one per jig run, until the jig returns a
        ' null ObjectId. The text colour comes from the chosen style when getMLeaderStyle2 finds
        ' it; otherwise Nothing is passed.
        Dim secname As String = ComboBoxName.Text
        Dim mylayer, ldrname As String
        Dim myLdrStyle As MLeaderStyle
        Dim mytextcolor As Autodesk.AutoCAD.Colors.Color
        Dim pt1, pt2, pt3 As New Point3d

        mylayer = ComboBoxLyr.Text
        ldrname = ComboBoxLdr.Text
        myLdrStyle = getMLeaderStyle2(ldrname)
        mytextcolor = Nothing
        If Not myLdrStyle = Nothing Then
            mytextcolor = myLdrStyle.TextColor
        End If

        Dim myFlag As Boolean = False
        If SysVarInteger("Dimanno") = 1 Then myFlag = True '異尺度対応 OFF=0 ON=1

        Do
            If CreateMLeaderJig(secname, ldrname, 0, mylayer, Nothing, mytextcolor, "", 1, LineWeight.ByLayer, myFlag, IsPaperSpace()).IsNull Then
                Exit Do
            End If
        Loop

    End Sub

    'データファイルが変更されたとき
    Private Sub DataFileChanged(ByVal strFname As String)

        ' Stores the path, loads it into the shared XMLadds instance and, on success, rebuilds the
        ' name list from the Sections/Section elements that have a Name. If loading returns False
        ' the old list stays; any exception is reported with the read-failure message.
        Dim xmlNodeList As XmlNodeList
        Dim strName As String
        Dim xmlElement As XmlElement
        Try
            _XmlFileName = strFname
            _XmlDoc = _XMLadds.XmlDoc

            'LoadXMLfile
            If _XMLadds.LoadXMLfile(_XmlFileName) = True Then
                _MainXmlNode = _XMLadds.RootXmlNode

                'ノードリストの作成
                xmlNodeList = _XmlDoc.SelectNodes("Sections/Section[Name]")

                'コンボリスト削除
                ComboBoxName.Items.Clear()

                '部材名
                For Each xmlNode As XmlNode In xmlNodeList
                    xmlElement = xmlNode
                    ' Only Sections with a Name child are listed.
                    strName = xmlElement.GetElementsByTagName("Name")(0).InnerText
                    ComboBoxName.Items.Add(strName)
                Next xmlNode '次々とノードを取得する

                ' This raises SelectedIndexChanged, so NameChanged fills the boxes with the first
                ' member. On a catalog with no named Section the list is empty, so this throws and
                ' ends in the Catch.
                ComboBoxName.SelectedIndex = 0

            End If

        Catch ex As Exception
            ErrMessage(ex, "データファイルの読込みに失敗しました")
        End Try

    End Sub

    '部材名が変更されたとき
    Private Sub NameChanged(ByVal strName As String)

        ' Finds the Section whose Name equals the given text and copies its A to F values into P1
        ' to P6; each copy also refreshes a display box through the TextChanged handlers. A
        ' missing Section or child element raises an exception that is reported, and boxes set
        ' before that point keep their new values.
        Try

            Dim strXPath As String = "Sections/Section[Name='" & strName & "']"
            Dim xmlNode As XmlNode = _XmlDoc.SelectSingleNode(strXPath)
            Dim xmlElement As XmlElement = xmlNode

            TextBoxP1.Text = xmlElement.GetElementsByTagName("A")(0).InnerText
            TextBoxP2.Text = xmlElement.GetElementsByTagName("B")(0).InnerText
            TextBoxP3.Text = xmlElement.GetElementsByTagName("C")(0).InnerText
            TextBoxP4.Text = xmlElement.GetElementsByTagName("D")(0).InnerText
            TextBoxP5.Text = xmlElement.GetElementsByTagName("E")(0).InnerText
            TextBoxP6.Text = xmlElement.GetElementsByTagName("F")(0).InnerText

        Catch ex As Exception
            ErrMessage(ex, "パラメータの読込みに失敗しました")
        End Try

    End Sub

    '画層　現在のチェックボックス　チェンジ
    Private Sub CheckBoxLyr_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxLyr.CheckedChanged

        '今の画層を設定
        If CheckBoxLyr.Checked Then
            ' While checked the layer is fixed to the current layer; unchecking only unlocks the
            ' list and keeps its text.
            Dim mylayer As String = SysVarString("CLAYER")
            ComboBoxLyr.Text = mylayer
            ComboBoxLyr.Enabled = False
        Else
            ComboBoxLyr.Enabled = True
        End If

    End Sub

    Private Sub TextBoxP1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBoxP1.TextChanged
        TextBox1.Text = TextBoxP1.Text
    End Sub
    Private Sub TextBoxP2_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBoxP2.TextChanged
        TextBox2.Text = TextBoxP2.Text
    End Sub
    Private Sub TextBoxP3_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBoxP3.TextChanged
        TextBox3.Text = TextBoxP3.Text
    End Sub
    Private Sub TextBoxP4_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBoxP4.TextChanged
        TextBox4.Text = TextBoxP4.Text
    End Sub
    ''' <summary>
    ''' P5 and P6 share this handler, and either change copies P5 into TextBox5.
    ''' </summary>
    Private Sub TextBoxP5_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBoxP5.TextChanged, TextBoxP6.TextChanged
        TextBox5.Text = TextBoxP5.Text
    End Sub
    Private Sub TypeSec_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TypeSec.CheckedChanged
        Call ChangeType()
    End Sub
    Private Sub TypeText_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TypeText.CheckedChanged
        Call ChangeType()
    End Sub
    Private Sub TypeLeader_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TypeLeader.CheckedChanged
        Call ChangeType()
    End Sub

    ''' <summary>
    ''' Enables only the style list the chosen output uses: text styles for text, leader styles for
    ''' multileaders, neither for sections.
    ''' </summary>
    Private Sub ChangeType()

        ComboBoxTxt.Enabled = False
        ComboBoxLdr.Enabled = False

        If Me.TypeText.Checked Then
            ComboBoxTxt.Enabled = True
        ElseIf Me.TypeLeader.Checked Then
            ComboBoxLdr.Enabled = True
        End If

    End Sub

    ''' <summary>
    ''' Writes the dialog state under the Steel* keys. The anchor and output type are stored as the
    ''' name of the checked control, which Load matches against the same strings. When none is
    ''' checked an empty string is stored, and Load ignores it.
    ''' </summary>
    Private Sub SaveInputData()
        Dim strName As String = TabControl1.SelectedIndex.ToString
        AcadReg.SetEnvA("SteelTname", strName)

        AcadReg.SetEnvA("SteelDname1", TextBoxDfile1.Text)
        AcadReg.SetEnvA("SteelDname2", TextBoxDfile2.Text)

        AcadReg.SetEnvA("SteelName", ComboBoxName.Text)
        AcadReg.SetEnvA("SteelLayer", ComboBoxLyr.Text)
        AcadReg.SetEnvA("SteelRotate", TextBoxRotate.Text)

        strName = String.Empty
        Dim strPoint As String = String.Empty
        If RadioButtonTL.Checked Then
            strPoint = "RadioButtonTL"
        ElseIf RadioButtonTC.Checked Then
            strPoint = "RadioButtonTC"
        ElseIf RadioButtonTR.Checked Then
            strPoint = "RadioButtonTR"
        ElseIf RadioButtonML.Checked Then
            strPoint = "RadioButtonML"
        ElseIf RadioButtonMC.Checked Then
            strPoint = "RadioButtonMC"
        ElseIf RadioButtonMR.Checked Then
            strPoint = "RadioButtonMR"
        ElseIf RadioButtonBL.Checked Then
            strPoint = "RadioButtonBL"
        ElseIf RadioButtonBC.Checked Then
            strPoint = "RadioButtonBC"
        ElseIf RadioButtonBR.Checked Then
            strPoint = "RadioButtonBR"
        End If
        AcadReg.SetEnvA("SteelPonit", strPoint)

        Dim sectype As String = String.Empty
        If TypeSec.Checked Then
            sectype = "TypeSec"
        ElseIf TypeText.Checked Then
            sectype = "TypeText"
        ElseIf TypeLeader.Checked Then
            sectype = "TypeLeader"
        End If
        AcadReg.SetEnvA("SteelType", sectype)

    End Sub

End Class
