Option Compare Text
Imports adds
Imports adds.SysVar
Imports adds.Message
Imports adds.Tools
Imports adds.XRecord
Imports adds.Block_EX
Imports System.IO
Imports acadGe = Autodesk.AutoCAD.Geometry
Imports Autodesk.AutoCAD.DatabaseServices
Module Module1

    Public Const strCLyrName As String = "CLAYER"

    Friend Const strAppName As String = "AddMenu"

    Friend Const strMenuGroupName As String = "ADDS"
    Friend Const strMenuGroupName2 As String = "ADDLAYERS"
    Friend ViewPorts As ArrayList
    Friend intViewPortNo As Integer
    Friend strVFLyrName1() As String
    Friend strVFLyrName2() As String
    Friend strVFLyrName3() As String
    Friend strVFLyrName4() As String
    Friend strVFLyrName5() As String
    Friend blnViewPorts As Boolean
    '============================================
    Private AcadReg As AcadRegistry = AcadRegistry.GetInstance()
    Friend Function CheckAddMenu(Optional ByVal Flg As Boolean = True) As Boolean
        Dim blnRet As Boolean = False
        Dim AcadApp As Autodesk.AutoCAD.Interop.AcadApplication
        Dim AcadDoc As Autodesk.AutoCAD.Interop.AcadDocument
        Dim mg As Autodesk.AutoCAD.Interop.AcadMenuGroup
        Dim mgs As Autodesk.AutoCAD.Interop.AcadMenuGroups
        Dim mgLayers As Autodesk.AutoCAD.Interop.AcadMenuGroup
        Dim mgLayersLoaded As Autodesk.AutoCAD.Interop.AcadMenuGroup
        Dim strAddsLocation As String
        Dim strAddsAppData As String
        Dim strAcadSysDir As String
        Dim strAddsSysDir As String
        Dim strAddsLspDir As String
        Dim strPSDir As String
        Dim blnPSDirExists As Boolean
        Dim strTempLateDwgPath As String
        Dim blnTemplateDirExists As Boolean
        Dim blnMenuLoad As Boolean
        Dim blnAddLayerMenuLoad As Boolean
        Dim iMenuBarint As Integer
        Dim blnMenuBarInsert As Boolean
        Dim strCUIPath As String

        Dim strArchiTecture As String
        Dim strHelpPath As String
        Dim strROOTPath As String
        Dim strTPAcad As String
        Dim strMoji As String
        Dim strSunpo As String

        Dim strVerS As String
        AcadApp = CType(Autodesk.AutoCAD.ApplicationServices.Application.AcadApplication, Autodesk.AutoCAD.Interop.AcadApplication)
        AcadDoc = AcadApp.ActiveDocument
        mgs = AcadApp.MenuGroups
        mg = Nothing
        Try
            If Flg = True Then
                blnMenuLoad = False
                For Each mg In mgs
                    If mg.Name Like strMenuGroupName Then
                        blnMenuLoad = True
                        Exit For
                    End If
                Next
                strAddsLocation = String.Empty
                strAddsAppData = String.Empty
                strCUIPath = String.Empty

                strAddsLocation = AcadReg.AddsLocation
                strAddsAppData = AcadReg.AddsAppData
                If Len(strAddsAppData) = 0 Then
                    Dim AcadUserPath As String = My.Computer.FileSystem.SpecialDirectories.CurrentUserApplicationData
                    Dim strAcadUserPath As String = AcadUserPath.Substring(0, AcadUserPath.Length - (Path.GetFileName(AcadUserPath).Length + 1))
                    strAcadUserPath = strAcadUserPath.Substring(0, strAcadUserPath.Length - (Path.GetFileName(strAcadUserPath).Length + 1))
                    strAcadUserPath = strAcadUserPath.Substring(0, strAcadUserPath.Length - (Path.GetFileName(strAcadUserPath).Length + 1))
                    AcadReg.AddsAppData = strAcadUserPath + "\TalvaTec\アドメニュー21\2009\"
                    strAddsAppData = AcadReg.AddsAppData
                End If
                If Len(strAddsLocation) > 0 And Len(strAddsAppData) > 0 Then
                    CopyDataFiles(strAddsLocation, strAddsAppData)
                ElseIf Len(strAddsLocation) = 0 Then
                    CriticalMessage("アドメニューをインストールした場所がみつかりません")
                    Exit Function
                ElseIf Len(strAddsAppData) = 0 Then
                    CriticalMessage("アドメニューのアプリケーションデータの場所がみつかりません")
                    Exit Function
                End If

                strArchiTecture = String.Empty
                strArchiTecture = AcadReg.AddsArchitecture
                If Len(strAddsLocation) > 0 And IsNothing(FindFile(Path.Combine(strAddsLocation, "add.ver"))) Then
                    If Directory.Exists(strAddsLocation) Then
                        AcadSupportPathAdd(Path.GetDirectoryName(Path.Combine(strAddsLocation, "add.ver")))
                    End If
                End If
                If Len(strAddsAppData) > 0 And IsNothing(FindFile(Path.Combine(strAddsAppData, "ADDS.cui"))) Then
                    If Directory.Exists(strAddsAppData) Then
                        AcadSupportPathAdd(Path.GetDirectoryName(Path.Combine(strAddsAppData, "ADDS.cui")))
                    End If
                End If

                strAcadSysDir = Bs2S(AcadPath())
                If Not IsNothing(strAcadSysDir) Then
                    AcadMessage("AutoCAD のシステムディレクトリは " + strAcadSysDir)
                Else
                    ErrMessage("AutoCAD のシステムディレクトリが見つかりません")
                End If

                strAddsSysDir = Path.GetDirectoryName(FindFile("add.ver"))
                If Not IsNothing(strAddsSysDir) Then
                    AcadMessage("アドメニュー のシステムディレクトリは " + strAddsSysDir)
                Else
                    ErrMessage("アドメニュー のシステムディレクトリが見つかりません")
                End If

                strAddsLspDir = Path.GetDirectoryName(FindFile("add.lsp"))
                If Not IsNothing(strAddsLspDir) Then
                    AcadMessage("アドメニュー プログラムのディレクトリは " + strAddsLspDir)
                Else
                    If Directory.Exists(Path.Combine(strAddsSysDir, "LISP")) Then
                        AcadSupportPathAdd(Path.Combine(strAddsSysDir, "LISP"))
                        strAddsLspDir = Path.GetDirectoryName(FindFile("add.lsp"))
                        If Not IsNothing(strAddsLspDir) Then
                            AcadMessage("アドメニュー プログラムのディレクトリは " + strAddsLspDir)
                        Else
                            ErrMessage("アドメニュー プログラムのディレクトリが見つかりません")
                        End If
                    End If
                End If
                If Len(strAddsAppData) > 0 And (File.Exists(Path.Combine(strAddsAppData, "ToolPalette_Adds\Symbols\symbols.lst"))) AndAlso Directory.Exists(strAddsAppData) Then
                    AcadSupportPathAdd(Path.GetDirectoryName(Path.Combine(strAddsAppData, "ToolPalette_Adds\Symbols\symbols.lst")))
                End If
                If strArchiTecture <> String.Empty AndAlso (Len(strAddsAppData) > 0 And File.Exists(Path.Combine(strAddsAppData, "ToolPalette_Arch\dwg\dwg.lst"))) AndAlso Directory.Exists(strAddsAppData) Then
                    AcadSupportPathAdd(Path.GetDirectoryName(Path.Combine(strAddsAppData, "ToolPalette_Arch\dwg\dwg.lst")))
                End If


                strROOTPath = HostApplicationServices.Current.RoamableRootFolder '一般

                strPSDir = AcadPrinterStyleSheetPath()
                blnPSDirExists = True
                If Not Directory.Exists(strPSDir) Then
                    Directory.CreateDirectory(strPSDir)
                    If Not Directory.Exists(strPSDir) Then
                        blnPSDirExists = False
                        ErrMessage("［印刷スタイル］フォルダの作成に失敗しました")
                    Else
                        AcadMessage("［印刷スタイル］フォルダ '" + strPSDir + "' を作成しました")
                    End If
                End If
                If blnPSDirExists Then
                    Dim StrCopyTo As String
                    Dim StrPSFile As String = Path.Combine(strAddsLocation, "UserDataCache/Plot Styles/A1.ctb")
                    StrCopyTo = Path.Combine(strPSDir, "A1.ctb")
                    If Not File.Exists(StrCopyTo) Then
                        Try
                            File.Copy(StrPSFile, StrCopyTo)
                        Catch ex As Exception
                            ErrMessage("A1.ctb のコピーができません")
                        End Try
                    End If
                    StrPSFile = Path.Combine(strAddsLocation, "UserDataCache/Plot Styles/A3.ctb")
                    StrCopyTo = Path.Combine(strPSDir, "A3.ctb")
                    If Not File.Exists(StrCopyTo) Then
                        Try
                            File.Copy(StrPSFile, StrCopyTo)
                        Catch ex As Exception
                            ErrMessage("A3.ctb のコピーができません" + vbCrLf + "AutoCAD の「印刷スタイル テーブル検索パス」の設定を確認してください")
                        End Try
                    End If
                End If

                strTempLateDwgPath = AcadTemplateDwgPath()
                blnTemplateDirExists = True
                If Not Directory.Exists(strTempLateDwgPath) Then
                    Directory.CreateDirectory(strTempLateDwgPath)
                    If Not Directory.Exists(strTempLateDwgPath) Then
                        blnTemplateDirExists = False
                        ErrMessage("［テンプレート］フォルダの作成に失敗しました")
                    Else
                        AcadMessage("［テンプレート］フォルダ '" + strTempLateDwgPath + "' を作成しました")
                    End If
                End If

                If blnTemplateDirExists Then
                    Dim StrCopyTo As String
                    Dim StrTempPath As String = Path.Combine(strAddsLocation, "UserDataCache/Template/adds.dwt")
                    StrCopyTo = Path.Combine(strTempLateDwgPath, "adds.dwt")
                    If Not File.Exists(StrCopyTo) Then
                        Try
                            File.Copy(StrTempPath, StrCopyTo)
                        Catch ex As Exception
                            ErrMessage("adds.dwt のコピーができません")
                        End Try
                    End If
                    StrTempPath = Path.Combine(strAddsLocation, "UserDataCache/Template/adds_A.dwt")
                    StrCopyTo = Path.Combine(strTempLateDwgPath, "adds_A.dwt")
                    If Not File.Exists(StrCopyTo) Then
                        Try
                            File.Copy(StrTempPath, StrCopyTo)
                        Catch ex As Exception
                            ErrMessage("adds_A.dwt のコピーができません")
                        End Try
                    End If
                    StrTempPath = Path.Combine(strAddsLocation, "UserDataCache/Template/adds3D.dwt")
                    StrCopyTo = Path.Combine(strTempLateDwgPath, "adds3D.dwt")
                    If Not File.Exists(StrCopyTo) Then
                        Try
                            File.Copy(StrTempPath, StrCopyTo)
                        Catch ex As Exception
                            ErrMessage("adds3D.dwt のコピーができません")
                        End Try
                    End If
                    StrTempPath = Path.Combine(strAddsLocation, "UserDataCache/Template/adds3D_A.dwt")
                    StrCopyTo = Path.Combine(strTempLateDwgPath, "adds3D_A.dwt")
                    If Not File.Exists(StrCopyTo) Then
                        Try
                            File.Copy(StrTempPath, StrCopyTo)
                        Catch ex As Exception
                            ErrMessage("adds3D_A.dwt のコピーができません" + vbCrLf + "AutoCAD の「図面テンプレート ファイルの場所」の設定を確認してください")
                        End Try
                    End If
                End If


                strVerS = AcadReg.AcadCurVer2


                If strVerS = "ACAD-7004:411" Then
                    '2009ヘルプ一応追加
                    strHelpPath = AcadReg.AcadLocation + "\Help\acad172.chm"
                    If File.Exists(strHelpPath) Then
                        AcadHelpFilePathSet(strHelpPath)
                    End If
                End If

                '新アドレジ to初期設定
                AcadReg.SetEnv("LastTemplate", Path.Combine(strTempLateDwgPath, "adds_A.dwt")) '標準 図面テンプレート

                strTPAcad = AcadReg.GetEnvA("ToolPalettePath")
                If Mid(strTPAcad, 1, 21) = "%RoamableRootFolder%\" Then
                    strTPAcad = Mid(strTPAcad, 22, Len(strTPAcad) - 21)
                    AcadReg.SetEnv("TPAcad", Path.Combine(strROOTPath, strTPAcad)) 'オートキャド　定型ツール登録
                Else
                    AcadReg.SetEnv("TPAcad", Path.Combine(strROOTPath, "Support\ToolPalette")) 'オートキャド　定型ツール登録
                End If
                AcadReg.SetEnv("TPAdds", Path.Combine(strAddsAppData, "ToolPalette_Adds")) 'アドメニュー定型ツール　登録
                If strArchiTecture <> String.Empty Then
                    AcadReg.SetEnv("TPArch", Path.Combine(strAddsAppData, "ToolPalette_Arch")) 'アドメニュー（アーキテクチャ）定型ツール登録
                End If
                If AcadReg.GetEnv("KIJUN") = "" Then
                    AcadReg.SetEnv("KIJUN", "KIJUN") '基準寸法コマンド名の設定変更、追加
                End If
                If AcadReg.GetEnv("MOJI") = "" Then
                    strMoji = AcadReg.GetEnvA("MOJI") '文字コマンド名の設定変更、追加
                    If strMoji = "" Then
                        AcadReg.SetEnv("MOJI", "MOJI")
                    Else
                        AcadReg.SetEnv("MOJI", strMoji)
                    End If
                End If
                If AcadReg.GetEnv("SUNPO") = "" Then
                    strSunpo = AcadReg.GetEnvA("SUNPO") '寸法値コマンド名の設定変更、追加
                    If strSunpo = "" Then
                        AcadReg.SetEnv("SUNPO", "SUNPO")
                    Else
                        AcadReg.SetEnv("SUNPO", strSunpo)
                    End If
                End If

                If Len(AcadQNewTemplateFile) = 0 Then
                    AcadQNewTemplateFile = Path.Combine(strTempLateDwgPath, "adds_A.dwt") '標準 図面テンプレート
                Else
                    AcadReg.SetEnv("LastTemplate", AcadQNewTemplateFile)          '図面テンプレート
                End If
                SysVarDouble("OsnapCoord") = 1

                If blnMenuLoad = False Then
                    'メニューの一部を読み込み
                    strCUIPath = Path.Combine(strAddsAppData, "ADDS.CUI")
                    mg = mgs.Load(strCUIPath)
                End If
                blnAddLayerMenuLoad = False
                For Each mgLayers In mgs
                    If mgLayers.Name Like strMenuGroupName2 Then
                        blnAddLayerMenuLoad = True
                        Exit For
                    End If
                Next
                If blnAddLayerMenuLoad = False Then
                    strCUIPath = Path.Combine(strAddsAppData, "AddLayers.CUI")
                    mgLayersLoaded = mgs.Load(strCUIPath)
                End If

                Dim mbar As Autodesk.AutoCAD.Interop.AcadMenuBar = AcadDoc.Application.MenuBar
                blnMenuBarInsert = False
                For iMenuBarint = 0 To AcadDoc.Application.MenuBar.Count - 1
                    If mbar.Item(iMenuBarint).Name = "アドメニュー (&A)" Then
                        blnMenuBarInsert = True
                        Exit For
                    End If
                Next
                If Not blnMenuBarInsert Then
                    mg.Menus.Item("アドメニュー (&A)").InsertInMenuBar(AcadDoc.Application.MenuBar.Count + 1)
                End If
                If AcadReg.GetEnvA("adds_Newuser") = "1" Then
                    Dim tbs As Autodesk.AutoCAD.Interop.AcadToolbars
                    Dim tb As Autodesk.AutoCAD.Interop.AcadToolbar
                    tbs = mg.Toolbars
                    For Each tb In tbs
                        tb.Visible = False
                    Next
                    If AcadReg.GetEnvA("adds_UseToolbar") = "1" Then
                        tbs.Item("Adds_文字スタイル").Visible = True
                        tbs.Item("Adds_寸法スタイル").Visible = True
                        tbs.Item("Adds_表スタイル").Visible = True
                        tbs.Item("Adds_プロパティ").Visible = True
                        tbs.Item("Adds_標準").Visible = True
                        tbs.Item("Adds_作図").Visible = True
                        tbs.Item("Adds_編集").Visible = True
                        tbs.Item("Adds_画層管理").Visible = True
                    Else
                        AcadReg.SetEnvA("adds_UseAddmenuToolbar", "0")
                    End If
                    mgs.Item(strMenuGroupName2).Toolbars.Item("Add_Layers").Visible = True
                    AcadReg.SetEnvA("adds_Newuser", "0")
                End If
            Else

                For Each mg In mgs
                    If mg.Name Like strMenuGroupName Or mg.Name Like strMenuGroupName2 Then
                        mg.Unload()
                    End If
                Next
            End If
            blnRet = True
        Catch ex As Autodesk.AutoCAD.Runtime.Exception
            ErrMessage(ex, "メニューの設定ができません")
        Catch
            ErrMessage("メニューの設定ができません")
        Finally
        End Try
        Return blnRet
    End Function
    Friend Sub CopyDataFiles(ByVal strAddsLocation As String, ByVal strAddsAppData As String)
        If Not File.Exists(Path.Combine(strAddsAppData, "Adds.cui")) Or File.GetLastWriteTime(Path.Combine(strAddsAppData, "Adds.cui")) < File.GetLastWriteTime(Path.Combine((strAddsLocation & "UserDataCache"), "Adds.cui")) Then
            CopyFiles(Path.Combine(strAddsLocation, "UserDataCache"), strAddsAppData)
        End If
        If Not File.Exists(Path.Combine((strAddsAppData & "\UDEF"), "UDEF.ID")) Or File.GetLastWriteTime(Path.Combine((strAddsAppData & "Data"), "UDEF.ID")) < File.GetLastWriteTime(Path.Combine((strAddsLocation & "UserDataCache\UDEF"), "UDEF.ID")) Then
            CopyFiles(Path.Combine(strAddsLocation, "UserDataCache\Data"), Path.Combine(strAddsAppData, "Data"))
        End If
        If Not File.Exists(Path.Combine((strAddsAppData & "ToolPalette_Adds\SYMBOLS"), "SYMBOLS.LST")) Or File.GetLastWriteTime(Path.Combine((strAddsAppData & "ToolPalette_Adds\SYMBOLS"), "SYMBOLS.LST")) < File.GetLastWriteTime(Path.Combine((strAddsLocation & "UserDataCache\ToolPalette_Adds\SYMBOLS"), "SYMBOLS.LST")) Then
            CopyFiles(Path.Combine(strAddsLocation, "UserDataCache\ToolPalette_Adds"), Path.Combine(strAddsAppData, "ToolPalette_Adds"))
            CopyFiles(Path.Combine(strAddsLocation, "UserDataCache\ToolPalette_Adds\SYMBOLS"), Path.Combine(strAddsAppData, "ToolPalette_Adds\SYMBOLS"))
            CopyFiles(Path.Combine(strAddsLocation, "UserDataCache\ToolPalette_Adds\Palettes"), Path.Combine(strAddsAppData, "ToolPalette_Adds\Palettes"))
            CopyFiles(Path.Combine(strAddsLocation, "UserDataCache\ToolPalette_Adds\Palettes\Images"), Path.Combine(strAddsAppData, "ToolPalette_Adds\Palettes\Images"))
        End If
        If Not File.Exists(Path.Combine((strAddsAppData & "ToolPalette_Arch\DWG"), "dwg.LST")) Or File.GetLastWriteTime(Path.Combine((strAddsAppData & "ToolPalette_Arch\DWG"), "dwg.LST")) < File.GetLastWriteTime(Path.Combine((strAddsLocation & "UserDataCache\ToolPalette_Arch\DWG"), "dwg.LST")) Then
            CopyFiles(Path.Combine(strAddsLocation, "UserDataCache\ToolPalette_Arch"), Path.Combine(strAddsAppData, "ToolPalette_Arch"))
            CopyFiles(Path.Combine(strAddsLocation, "UserDataCache\ToolPalette_Arch\DWG"), Path.Combine(strAddsAppData, "ToolPalette_Arch\DWG"))
            CopyFiles(Path.Combine(strAddsLocation, "UserDataCache\ToolPalette_Arch\Palettes"), Path.Combine(strAddsAppData, "ToolPalette_Arch\Palettes"))
            CopyFiles(Path.Combine(strAddsLocation, "UserDataCache\ToolPalette_Arch\Palettes\Images"), Path.Combine(strAddsAppData, "ToolPalette_Arch\Palettes\Images"))
        End If
    End Sub

    Friend Sub CopyFiles(ByVal SourcePath As String, ByVal DestPath As String)
        Dim files() As String
        Dim StrDestFile As String
        Dim StrSourceFile As String
        Try
            If Directory.Exists(SourcePath) = True Then
                If Directory.Exists(DestPath) = False Then
                    Directory.CreateDirectory(DestPath)
                End If
                files = Directory.GetFiles(SourcePath)
                For Each StrSourceFile In files
                    StrDestFile = Path.Combine(DestPath, Path.GetFileName(StrSourceFile))
                    File.Copy(StrSourceFile, StrDestFile, True)
                Next StrSourceFile
                AcadMessage("""" + DestPath + """" + " にファイルをコピーしました")
            End If
        Catch ex As Autodesk.AutoCAD.Runtime.Exception
        End Try
    End Sub

    Public Function Dimscale_Set() As Double
        Dim dblScale As Double
        Try
            If SysVarInteger("Dimanno") = 1 Then
                dblScale = 1 / Annotation.CannoScaleValue
            Else
                dblScale = SysVarDouble("DIMSCALE")
            End If
            Dim intTileMode As Integer = SysVarInteger("TILEMODE")
            If intTileMode = 0 Then
                If IsPaperSpace() Then
                    Return 1
                End If
                Return dblScale
            End If
            Return dblScale
        Catch ex As Exception
            ErrMessage("尺度の取得、設定に失敗しました)")
        End Try
        Return dblScale
    End Function
End Module
