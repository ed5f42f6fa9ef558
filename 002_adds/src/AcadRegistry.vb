' Collects, once per process, the running AutoCAD's release tag, product-language key, executable
' path, product name and active profile, plus the program's own settings stored under
' _AddRootKey1, and exposes them through one shared instance. The private constructor does every
' lookup in a fixed order, because the registry paths for path, product and profile are built from
' the release and product-language strings worked out first. Each host value prefers a live query
' and falls back to the current user's AutoCAD registry branch. The program's settings are read
' from the machine hive with a per-user fallback and written back through property setters.
' SetEnv/GetEnv and their A variants read and write string values under the two general-key paths
' that the constructor stores.
Option Compare Text
Imports Microsoft.Win32
Public Class AcadRegistry

#Region "シングルトンクラス "
    Private Const _AddRootKey0 As String = "Software\TalvaTec\AddMenu21\Ver9"
    ''' <summary>
    ''' Subkey holding Location, AppDataFolder and AddsArch. The same relative path is used under
    ''' both HKEY_LOCAL_MACHINE and HKEY_CURRENT_USER, so reads and writes can fall back from one
    ''' hive to the other.
    ''' </summary>
    Private Const _AddRootKey1 As String = "Software\TalvaTec\AddMenu21\Ver9\2009"

    Private _rootKey0 As RegistryKey
    ''' <summary>
    ''' Handles reused across the constructor steps and the setters. Every use opens a fresh key and
    ''' closes it after reading or writing, so none stays open between calls.
    ''' </summary>
    Private _rootKey1 As RegistryKey
    Private _rootKey2 As RegistryKey
    Private _rootKey3 As RegistryKey
    Private _rootKey4 As RegistryKey
    ''' <summary>
    ''' Base path under HKEY_CURRENT_USER. The release tag and the product-language key are appended
    ''' to it to reach the per-version branch, e.g. "R17.1" and then the CurVer value.
    ''' </summary>
    Private Const _regName As String = "Software\Autodesk\AutoCAD"
    '--------------------------------------------------
    Private _acadCurVer1 As String = String.Empty   'R16.2
    Private _acadCurVer2 As String = String.Empty   'ACAD-7001:411
    Private _acadLocation As String = String.Empty   'C:\Program Files\AutoCAD 2009\ACAD.EXE
    Private _acadProductName As String = String.Empty   'AutoCAD 2009
    Private _acadCurrentProfileName As String = String.Empty
    ''' <summary>
    ''' Full HKEY_CURRENT_USER-relative paths. SetEnv/GetEnv use the fixed-profile path, and
    ''' SetEnvA/GetEnvA use the path for the profile in _acadCurrentProfileName. Both stay empty
    ''' until the last step of the constructor fills them.
    ''' </summary>
    Private _acadGeneralRegistryName As String = String.Empty
    Private _acadGeneralRegistryNameA As String = String.Empty
    '--------------------------------------------------
    Private _addsLocation As String = String.Empty   'C:\Program Files\AutoCAD 2009\ACAD.EXE
    ''' <summary>
    ''' Each is filled from the registry value of the matching name under _AddRootKey1. Any of these
    ''' three can end up Nothing when the key exists but lacks the value, because GetValue returns
    ''' Nothing for a missing name.
    ''' </summary>
    Private _addsAppData As String = String.Empty   'C:\
    Private _addsArchitecture As String = String.Empty   'True or False

    'ローカルインスタンスの作成（Singletonパターン）()
    Private Shared _acadRegistry As New AcadRegistry
    ' Return Singleton instance of AcadRegistry class
    Public Shared Function GetInstance() As AcadRegistry
        ' Always the same object. Nothing resets it, so every cached value lasts until the process
        ' ends.
        Return _acadRegistry
    End Function

    ''' <summary>
    ''' Private, so the shared field holds the only instance, and this body runs once, on first use
    ''' of the class. The order matters: release tag, then product-language key, then path, product
    ''' name and profile, whose registry fallbacks need both version strings. After that come the
    ''' program's own settings, and last the two general-key paths that combine everything.
    ''' </summary>
    Private Sub New()
        '-- AutoCADバージョン
        Try
            ' The version comes from the running host, e.g. Major 17 and Minor 1 give "R17.1".
            Dim version As System.Version = Autodesk.AutoCAD.ApplicationServices.Application.Version
            _acadCurVer1 = "R" & version.Major.ToString & "." & version.Minor.ToString   '現在の最新はR16.2
        Catch ex As System.Exception
            ' A failed read is reported and leaves the tag empty instead of stopping construction.
            ' Every later registry path then lacks its release segment.
            Message.ErrMessage(ex, "_acadCurVer1 : " & ex.Message)
            _acadCurVer1 = String.Empty
        End Try

        '-- AutoCADの型とバージョン
        Try
            ' Default prefix. It survives only when no caption test matches, and the code below
            ' treats that case by reading the exact CurVer from the registry.
            Dim errNum As String = "ACAD-7001:"
            '         現在、バージョン（型）の判定をキャプションで行っている
            '　　ここは、レジストリから探せると思う。現状は、ワークアラウンド
            Dim appCaption As String = Tools.AcadCaption()
            ' The tests run top to bottom and stop at the first hit, and InStr matches substrings.
            ' A caption that contains a longer name must therefore be tested before any shorter
            ' name inside it, which is why the raster variant sits above the plain architecture
            ' test. CompareMethod.Text makes each match case-insensitive.
            If InStr(appCaption, "Autodesk Utility Design", CompareMethod.Text) > 0 Then      'ユーティリティデザイン
                errNum = "ACAD-7022:"   'vertical error code for utility design
            ElseIf InStr(appCaption, "AutoCAD Architecture with Autodesk Raster Design", CompareMethod.Text) > 0 Then
                errNum = "ACAD-7012:"   'vertical error code for architecture with raster
            ElseIf InStr(appCaption, "AutoCAD LT", CompareMethod.Text) > 0 Then
                errNum = "ACAD-7009:"   'vertical error code for LT
            ElseIf InStr(appCaption, "Autodesk Land Desktop", CompareMethod.Text) > 0 Then
                errNum = "ACAD-7008:"   'vertical error code for land desktop
            ElseIf InStr(appCaption, "AutoCAD Electrical", CompareMethod.Text) > 0 Then
                errNum = "ACAD-7007:"   'vertical error code for electrical
            ElseIf InStr(appCaption, "Autodesk Building Systems", CompareMethod.Text) > 0 Then
                errNum = "ACAD-7006:"   'vertical error code for building systems
            ElseIf InStr(appCaption, "AutoCAD Mechanical", CompareMethod.Text) > 0 Then
                errNum = "ACAD-7005:"   'vertical error code for mechanical
            ElseIf InStr(appCaption, "AutoCAD Architecture", CompareMethod.Text) > 0 Then
                errNum = "ACAD-7004:"   'vertical error code for architecture
            ElseIf InStr(appCaption, "Mechanical Desktop for Autodesk Inventor Professional", CompareMethod.Text) > 0 Then
                errNum = "ACAD-7013:"   'vertical error code for Mechanical Desktop for Autodesk Inventor Professional
            ElseIf InStr(appCaption, "Mechanical Desktop for Autodesk Inventor Series", CompareMethod.Text) > 0 Then
                errNum = "ACAD-7003:"   'vertical error code for Mechanical Desktop for Autodesk Inventor Series
            ElseIf InStr(appCaption, "Autodesk Map 3D", CompareMethod.Text) > 0 Then
                errNum = "ACAD-7000:"   'vertical error code for Autodesk Map 3D
            ElseIf InStr(appCaption, "AutoCAD OEM", CompareMethod.Text) > 0 Then
                errNum = "ACAD-700A:"   'vertical error code for OEM
            ElseIf InStr(appCaption, "Autodesk Civil 3D", CompareMethod.Text) > 0 Then
                errNum = "ACAD-7000:"   'vertical error code for Autodesk Civil 3D
            End If

            '    日本語:411　英語:409を使用
            Dim languageCode As String = "411"
            Select Case Tools.AcadLocaleId()
                Case 1041   '日本語
                    languageCode = "411"
                Case 1033   '英語
                    languageCode = "409"
            End Select

            '-- AutoCADのVer Production Language
            If errNum = "ACAD-7001:" Then   ' 通常のACADは"ACAD-7001:08411"などで BricsCADで動作されるため　errが違う "IRIS-7059:09411"のためレジストリから
                Try
                    _rootKey1 = My.Computer.Registry.CurrentUser.OpenSubKey(_regName & "\" & _acadCurVer1)
                    If (Not IsNothing(_rootKey1)) Then
                        _acadCurVer2 = _rootKey1.GetValue("CurVer")   'ACAD-7001:08411
                        _rootKey1.Close()
                    End If
                Catch ex As System.Exception
                    ' The message asks the user to restart the host, but construction goes on with
                    ' the composed value.
                    Message.CriticalMessage("一度 AutoCAD を終了して、もう一度実行してください")
                    _acadCurVer2 = errNum & languageCode
                End Try
            Else
                ' A matched caption yields the composed value directly, without the registry, e.g.
                ' an LT caption with locale 1033 gives "ACAD-7009:409".
                _acadCurVer2 = errNum & languageCode
            End If
        Catch ex As System.Exception
            '-- AutoCADのVer Production Language
            Try
                ' Reached when the caption or locale lookup throws. Only the registry CurVer is
                ' tried here, with no composed fallback, so a missing key or a second exception
                ' leaves the value empty.
                _rootKey1 = My.Computer.Registry.CurrentUser.OpenSubKey(_regName & "\" & _acadCurVer1)
                If (Not IsNothing(_rootKey1)) Then
                    _acadCurVer2 = _rootKey1.GetValue("CurVer")   'ACAD-7001:08411
                    _rootKey1.Close()
                End If
            Catch ex1 As System.Exception
                Message.AcadMessage("_acadCurVer2 でエラー")
                _acadCurVer2 = String.Empty
            End Try
        End Try

        'AutoCADの位置
        Try
            ' The host query wins. The registry AcadLocation value under the
            ' release/product-language key is read only when the query throws, and that read needs
            ' _acadCurVer2 from the step above.
            _acadLocation = Tools.AcadPath()
        Catch ex As System.Exception
            Try
                _rootKey2 = My.Computer.Registry.CurrentUser.OpenSubKey(_regName & "\" & _acadCurVer1 & "\" & _acadCurVer2)
                If (Not IsNothing(_rootKey2)) Then
                    _acadLocation = _rootKey2.GetValue("AcadLocation")  'C:\Program Files\AutoCAD 2009\ACAD.EXE
                    _rootKey2.Close()
                End If
            Catch ex1 As System.Exception
                Message.AcadMessage("_acadLocation でエラー")
                _acadLocation = String.Empty
            End Try
        End Try

        ' The product name follows the same caption tests and first-hit order as the key prefix,
        ' and the default string is kept when nothing matches. The registry ProductName is read
        ' only if the caption lookup throws.
        Try
            '-- AutoCADの型
            Dim proName As String = "AutoCAD 2009"
            Dim appCaption As String = Tools.AcadCaption()
            If InStr(appCaption, "Autodesk Utility Design", CompareMethod.Text) > 0 Then      'ユーティリティデザイン
                proName = "Autodesk Utility Design 2009"
            ElseIf InStr(appCaption, "AutoCAD Architecture with Autodesk Raster Design", CompareMethod.Text) > 0 Then
                proName = "AutoCAD Architecture with Autodesk Raster Design 2009"
            ElseIf InStr(appCaption, "AutoCAD LT", CompareMethod.Text) > 0 Then
                proName = "AutoCAD LT 2009"
            ElseIf InStr(appCaption, "Autodesk Land Desktop", CompareMethod.Text) > 0 Then
                proName = "Autodesk Land Desktop 2009"
            ElseIf InStr(appCaption, "AutoCAD Electrical", CompareMethod.Text) > 0 Then
                proName = "AutoCAD Electrical 2009"
            ElseIf InStr(appCaption, "Autodesk Building Systems", CompareMethod.Text) > 0 Then
                proName = "Autodesk Building Systems 2009"
            ElseIf InStr(appCaption, "AutoCAD Mechanical", CompareMethod.Text) > 0 Then
                proName = "AutoCAD Mechanical 2009"
            ElseIf InStr(appCaption, "AutoCAD Architecture", CompareMethod.Text) > 0 Then
                proName = "AutoCAD Architecture 2009"
            ElseIf InStr(appCaption, "Mechanical Desktop for Autodesk Inventor Professional", CompareMethod.Text) > 0 Then
                proName = "Mechanical Desktop for Autodesk Inventor Professional 2009"
            ElseIf InStr(appCaption, "Mechanical Desktop for Autodesk Inventor Series", CompareMethod.Text) > 0 Then
                proName = "Mechanical Desktop for Autodesk Inventor Series 2009"
            ElseIf InStr(appCaption, "Autodesk Map 3D", CompareMethod.Text) > 0 Then
                proName = "Autodesk Civil 3D 2009"
            ElseIf InStr(appCaption, "AutoCAD OEM", CompareMethod.Text) > 0 Then
                proName = "AutoCAD OEM 2009"
            ElseIf InStr(appCaption, "Autodesk Civil 3D", CompareMethod.Text) > 0 Then
                proName = "Autodesk Civil 3D 2009"
            End If
            _acadProductName = proName
        Catch ex As System.Exception
            Try
                _rootKey2 = My.Computer.Registry.CurrentUser.OpenSubKey(_regName & "\" & _acadCurVer1 & "\" & _acadCurVer2)
                If (Not IsNothing(_rootKey2)) Then
                    _acadProductName = _rootKey2.GetValue("ProductName")
                    _rootKey2.Close()
                End If
            Catch ex1 As System.Exception
                Message.AcadMessage("_acadProductName でエラー")
                _acadProductName = String.Empty
            End Try
        End Try

        'CurrentProfileName
        Try
            ' The host's active profile name is preferred. The fallback reads the default
            ' (unnamed) value of the Profiles key under the version branch.
            _acadCurrentProfileName = Tools.AcadActiveProfileName()
        Catch ex As System.Exception
            Try
                _rootKey3 = My.Computer.Registry.CurrentUser.OpenSubKey(_regName & "\" & _acadCurVer1 & "\" & _acadCurVer2 & "\Profiles")
                If (Not IsNothing(_rootKey3)) Then
                    _acadCurrentProfileName = _rootKey3.GetValue("")   'AutoCAD ログイン
                    _rootKey3.Close()
                End If
            Catch ex1 As System.Exception
                Message.AcadMessage("_acadCurrentProfileName でエラー")
                _acadCurrentProfileName = String.Empty
            End Try
        End Try

        'TalvaTecがインストールされているか？　存在しない場合"" をセット
        '  HKEY_LOCAL_MACHINE のSoftware\TalvaTec\AddMenu21\Ver9\2009
        Try
            ' A missing HKEY_LOCAL_MACHINE key, where the setter could only write for the user,
            ' is read from HKEY_CURRENT_USER; an exception on HKEY_LOCAL_MACHINE also leads there.
            ' If the key exists without the value, the field becomes Nothing.
            _rootKey4 = My.Computer.Registry.LocalMachine.OpenSubKey(_AddRootKey1)
            If IsNothing(_rootKey4) Then _rootKey4 = My.Computer.Registry.CurrentUser.OpenSubKey(_AddRootKey1)
            If (Not IsNothing(_rootKey4)) Then
                '   変数に代入
                _addsLocation = _rootKey4.GetValue("Location")
                _rootKey4.Close()
            End If
        Catch ex As System.Exception
            ' The machine-hive failure is reported before the per-user retry. The message appears
            ' even when the retry then succeeds.
            Message.AcadMessage("_addsLocation でエラー")
            Try
                _rootKey4 = My.Computer.Registry.CurrentUser.OpenSubKey(_AddRootKey1)
                If (Not IsNothing(_rootKey4)) Then
                    '   変数に代入
                    _addsLocation = _rootKey4.GetValue("Location")
                    _rootKey4.Close()
                End If
            Catch ex1 As System.Exception
                Message.AcadMessage("_addsLocation(CurrentUser) でエラー")
                _addsLocation = String.Empty
            End Try
        End Try
        ' Same hive order as the Location read: machine key, then user key if the machine key is
        ' absent, then user key again if anything throws. Each value reopens the key, so an
        ' exception in one block sends only that value to the user hive.
        Try
            _rootKey4 = My.Computer.Registry.LocalMachine.OpenSubKey(_AddRootKey1)
            If IsNothing(_rootKey4) Then _rootKey4 = My.Computer.Registry.CurrentUser.OpenSubKey(_AddRootKey1)
            If (Not IsNothing(_rootKey4)) Then
                '   変数に代入
                _addsAppData = _rootKey4.GetValue("AppDataFolder")
                _rootKey4.Close()
            End If
        Catch ex As System.Exception
            Message.AcadMessage("_addsAppData でエラー")
            Try
                _rootKey4 = My.Computer.Registry.CurrentUser.OpenSubKey(_AddRootKey1)
                If (Not IsNothing(_rootKey4)) Then
                    '   変数に代入
                    _addsAppData = _rootKey4.GetValue("AppDataFolder")
                    _rootKey4.Close()
                End If
            Catch ex1 As System.Exception
                Message.AcadMessage("_addsAppData(CurrentUser) でエラー")
                _addsAppData = String.Empty
            End Try
        End Try
        ' Unlike the two blocks above, a machine-hive exception here falls back to the user hive
        ' without a message.
        Try
            _rootKey4 = My.Computer.Registry.LocalMachine.OpenSubKey(_AddRootKey1)
            If IsNothing(_rootKey4) Then _rootKey4 = My.Computer.Registry.CurrentUser.OpenSubKey(_AddRootKey1)
            If (Not IsNothing(_rootKey4)) Then
                '   変数に代入
                _addsArchitecture = _rootKey4.GetValue("AddsArch")
                _rootKey4.Close()
            End If
        Catch ex As System.Exception
            Try
                _rootKey4 = My.Computer.Registry.CurrentUser.OpenSubKey(_AddRootKey1)
                If (Not IsNothing(_rootKey4)) Then
                    '   変数に代入
                    _addsArchitecture = _rootKey4.GetValue("AddsArch")
                    _rootKey4.Close()
                End If
            Catch ex1 As System.Exception
                Message.AcadMessage("_addsArchitecture(CurrentUser) でエラー")
                _addsArchitecture = String.Empty
            End Try
        End Try
        Try
            ' Built last because it needs the release tag, the product-language key and the
            ' profile name. A Nothing profile name concatenates as empty. Example: "R17.1",
            ' "ACAD-7101:411" and profile "P" give ...\R17.1\ACAD-7101:411\Profiles\P\General on
            ' the next line.
            _acadGeneralRegistryName = "Software\Autodesk\AutoCAD\" & _acadCurVer1 & "\" & _acadCurVer2 & "\FixedProfile\General"
            _acadGeneralRegistryNameA = "Software\Autodesk\AutoCAD\" & _acadCurVer1 & "\" & _acadCurVer2 & "\Profiles\" & _acadCurrentProfileName & "\General"
        Catch ex As System.Exception
            Message.AcadMessage("_acadGeneralRegistryName でエラー")
            _acadGeneralRegistryName = String.Empty
            _acadGeneralRegistryNameA = String.Empty
        End Try

    End Sub

#End Region

    '----------------------------------------------------------------------
    ''' <summary>
    ''' AutoCAD_Verの取得  R16.2
    ''' </summary>
    Public ReadOnly Property AcadCurVer1() As String
        Get
            Return _acadCurVer1
        End Get
    End Property
    ''' <summary>
    ''' AutoCAD_Production languege の取得 ACAD-7001:411
    ''' </summary>
    Public ReadOnly Property AcadCurVer2() As String   'ACAD-7001:411
        Get
            ' This is either the registry CurVer value or a composed prefix-plus-language string,
            ' depending on the caption match in the constructor. It can be empty.
            Return _acadCurVer2
        End Get
    End Property
    ''' <summary>
    ''' AutoCADのPATHの取得  C:\Program Files\acad.exe
    ''' </summary>
    Public ReadOnly Property AcadLocation() As String
        Get
            Return _acadLocation
        End Get
    End Property
    ''' <summary>
    ''' AutoCADのProductName【AutoCAD 200x】の取得
    ''' </summary>
    Public ReadOnly Property AcadProductName() As String
        Get
            Return _acadProductName
        End Get
    End Property
    ''' <summary>
    ''' AutoCADのCurrentProfileの取得　２通りあり
    ''' </summary>
    Public ReadOnly Property AcadCurrentProfileName() As String
        Get
            ' The host-reported name or the registry fallback, frozen at construction. Switching
            ' profiles later updates neither this nor the path that SetEnvA/GetEnvA use.
            Return _acadCurrentProfileName
        End Get
    End Property
    ''' <summary>
    ''' AutoCADのGeneral_Registory_Nameの取得 Software\Autodesk\AutoCAD\R16.2\ACAD-7001:411\FixedProfile\General
    ''' </summary>
    Public ReadOnly Property AcadGeneralRegistryName() As String
        Get
            ' SetEnv and GetEnv use this path exactly as stored.
            Return _acadGeneralRegistryName
        End Get
    End Property

    '----------------------------------------------------------------------
    '   AutoCAD_TalvaTecの格納State
    Public Property AddsLocation() As String
        Get
            Return _addsLocation
        End Get
        Set(ByVal value As String)
            ' The write goes to HKEY_LOCAL_MACHINE first and needs write access there. If that
            ' throws, it goes to HKEY_CURRENT_USER. The field changes only after a write succeeds.
            ' If both writes fail, the field is cleared to String.Empty instead of keeping its old
            ' value. The constructor reads HKEY_CURRENT_USER when the HKEY_LOCAL_MACHINE key is
            ' missing or opening it throws.
            Try
                'RootKey4 = "Software\TalvaTec\AddMenu21\Ver9\2009"
                _rootKey4 = My.Computer.Registry.LocalMachine.CreateSubKey(_AddRootKey1)
                'SubKey  Name	            Type	Data
                '   (Default)   REG_SZ    (値なし)
                '   Location	REG_SZ	    "C:\Program Files\AutoCAD 2009\ACAD.EXE"
                _rootKey4.SetValue("Location", value, RegistryValueKind.String)
                _rootKey4.Close()
                '   変数に代入
                _addsLocation = value
            Catch ex As System.Exception
                ' Shown on every set made without write access to the machine hive, before the
                ' per-user write is tried.
                Message.AcadMessage("HKEY_LOCAL_MACHINEのSoftware\TalvaTec\AddMenu21\Ver9\2009に書き込めません")
                Try
                    'RootKey4 = "Software\TalvaTec\AddMenu21\Ver9\2009"
                    _rootKey4 = My.Computer.Registry.CurrentUser.CreateSubKey(_AddRootKey1)
                    'SubKey  Name	            Type	Data
                    '   (Default)   REG_SZ    (値なし)
                    '   Location	REG_SZ	    "C:\Program Files\AutoCAD 2009\ACAD.EXE"
                    _rootKey4.SetValue("Location", value, RegistryValueKind.String)
                    _rootKey4.Close()
                    '   変数に代入
                    _addsLocation = value
                Catch ex1 As System.Exception
                    Message.ErrMessage("AddsLocation(CurrentUser).Set でエラー")
                    _addsLocation = String.Empty
                End Try
            End Try
        End Set
    End Property

    '   [UserApp] AutoCAD_TalvaTecのdefine 2009以降はAppDataFolder : C:\
    Public Property AddsAppData() As String
        Get
            Return _addsAppData
        End Get
        Set(ByVal value As String)
            ' Same two-hive order as AddsLocation. CreateSubKey opens or creates the machine key,
            ' and the user hive is used if that throws. The field takes the value only after a
            ' successful write and is cleared when both writes fail.
            Try
                'RootKey4 = "Software\TalvaTec\AddMenu21\Ver9\2009"
                _rootKey4 = My.Computer.Registry.LocalMachine.CreateSubKey(_AddRootKey1)
                _rootKey4.SetValue("AppDataFolder", value, RegistryValueKind.String)
                _rootKey4.Close()
                '   変数に代入
                _addsAppData = value
            Catch ex As System.Exception
                Message.AcadMessage("HKEY_LOCAL_MACHINEのSoftware\TalvaTec\AddMenu21\Ver9\2009に書き込めません")
                Try
                    'RootKey4 = "Software\TalvaTec\AddMenu21\Ver9\2009"
                    _rootKey4 = My.Computer.Registry.CurrentUser.CreateSubKey(_AddRootKey1)
                    _rootKey4.SetValue("AppDataFolder", value, RegistryValueKind.String)
                    _rootKey4.Close()
                    '   変数に代入
                    _addsAppData = value
                Catch ex1 As System.Exception
                    Message.ErrMessage("AddsAppData(CurrentUser).Set でエラー")
                    _addsAppData = String.Empty
                End Try
            End Try
        End Set
    End Property

    ''' <summary>
    ''' [UserApp]AutoCAD_TalvaTecのアーキテクチャ設定 (AddsArch)
    ''' </summary>
    Public Property AddsArchitecture() As String
        Get
            Return _addsArchitecture
        End Get
        Set(ByVal value As String)
            ' Same write order as the other two setters, but neither failure shows a message. A
            ' double failure clears the field to an empty string without notice.
            Try
                'RootKey4 = "Software\TalvaTec\AddMenu21\Ver9\2009"
                _rootKey4 = My.Computer.Registry.LocalMachine.CreateSubKey(_AddRootKey1)
                _rootKey4.SetValue("AddsArch", value, RegistryValueKind.String)
                _rootKey4.Close()
                '   変数に代入
                _addsArchitecture = value
            Catch ex As System.Exception
                Message.AcadMessage("HKEY_LOCAL_MACHINEのSoftware\TalvaTec\AddMenu21\Ver9\2009に書き込めません")
                Try
                    'RootKey4 = "Software\TalvaTec\AddMenu21\Ver9\2009"
                    _rootKey4 = My.Computer.Registry.CurrentUser.CreateSubKey(_AddRootKey1)
                    _rootKey4.SetValue("AddsArch", value, RegistryValueKind.String)
                    _rootKey4.Close()
                    '   変数に代入
                    _addsArchitecture = value
                Catch ex1 As System.Exception
                    _addsArchitecture = String.Empty
                End Try
            End Try
        End Set
    End Property
    '----------------------------------------------------------------------
    ''' <summary>
    ''' AutoCADの環境変数の書き込み  
    '''              Software\Autodesk\AutoCAD\R17.1\ACAD-7101:411\FixedProfile\General
    ''' </summary>
    ''' <param name="VarName">キー</param>
    ''' <param name="Value">値</param>
    ''' <returns>書き込んだ値</returns>
    Public Overloads Function SetEnv(ByVal VarName As String, ByVal Value As String) As String
        ' Writes one string value into the fixed-profile general key. The key is opened with write
        ' access but not created, so it must already exist. Success returns the Value passed in. A
        ' missing key or any exception returns Nothing after a message, so callers can test the
        ' result for Nothing.
        Dim rootKey As RegistryKey = Nothing
        Try
            rootKey = My.Computer.Registry.CurrentUser.OpenSubKey(_acadGeneralRegistryName, True)
            If (Not IsNothing(rootKey)) Then
                rootKey.SetValue(VarName, Value, RegistryValueKind.String)
                rootKey.Close()
                ' The key is closed before returning, so no handle outlives the call on the
                ' success path.
                Return Value
            Else
                Message.ErrMessage("環境変数 " & VarName & " を設定できません")
                Return Nothing
            End If
        Catch ex As System.Exception
            Message.ErrMessage("環境変数 " & VarName & " を設定できません")
            Return Nothing
        Finally
        End Try
    End Function

    ''' <summary>
    ''' AutoCADの環境変数の読み込み  
    '''              Software\Autodesk\AutoCAD\R17.1\ACAD-7101:411\FixedProfile\General
    ''' </summary>
    ''' <param name="VarName">キー</param>
    ''' <returns>読み込んだ値</returns>
    Public Overloads Function GetEnv(ByVal VarName As String) As String
        ' Reads from the same key as SetEnv, without write access. A missing value name also
        ' returns Nothing, but without a message. A caller cannot tell an absent entry from a
        ' failed open by the result alone.
        Dim rootKey As RegistryKey = Nothing
        Try
            rootKey = My.Computer.Registry.CurrentUser.OpenSubKey(_acadGeneralRegistryName)
            If Not IsNothing(rootKey) Then
                ' GetValue returns Object, which is converted to String on assignment. A numeric
                ' value comes back as its decimal text, and a value that cannot convert throws and
                ' is caught below, returning Nothing.
                Dim result As String = rootKey.GetValue(VarName)
                rootKey.Close()
                Return result
            Else
                Message.ErrMessage("環境変数 " & VarName & " を取得できません")
                Return Nothing
            End If
        Catch ex As System.Exception
            Message.ErrMessage("環境変数 " & VarName & " を取得できません")
            Return Nothing
        Finally
        End Try
    End Function

    '-------------------------------------------------------------------
    ''' <summary>
    ''' AutoCADの環境変数の書き込み --- Profile Specific Settings
    '''              Software\Autodesk\AutoCAD\R17.1\ACAD-7101:411\Profiles\AutoCAD\General
    ''' </summary>
    ''' <param name="VarName">キー</param>
    ''' <param name="Value">値</param>
    ''' <returns>書き込んだ値</returns>
    Public Overloads Function SetEnvA(ByVal VarName As String, ByVal Value As String) As String
        ' Profile-specific twin of SetEnv with identical handling. The key is the General subkey
        ' of the profile captured at construction, and it must already exist because OpenSubKey
        ' does not create it.
        Dim rootKey As RegistryKey = Nothing
        Try
            rootKey = My.Computer.Registry.CurrentUser.OpenSubKey(_acadGeneralRegistryNameA, True)
            If (Not IsNothing(rootKey)) Then
                rootKey.SetValue(VarName, Value, RegistryValueKind.String)
                rootKey.Close()
                Return Value
            Else
                Message.ErrMessage("環境変数 " & VarName & " を設定できません")
                Return Nothing
            End If
        Catch ex As System.Exception
            Message.ErrMessage("環境変数 " & VarName & " を設定できません")
            Return Nothing
        Finally
        End Try
    End Function

    ''' <summary>
    ''' AutoCADの環境変数の読み込み --- Profile Specific Settings
    '''              Software\Autodesk\AutoCAD\R17.1\ACAD-7101:411\Profiles\AutoCAD\General
    ''' </summary>
    ''' <param name="VarName">キー</param>
    ''' <returns>読み込んだ値</returns>
    Public Overloads Function GetEnvA(ByVal VarName As String) As String
        Dim rootKey As RegistryKey = Nothing
        Try
            ' Profile-specific twin of GetEnv, with the same Nothing results. The path depends on
            ' _acadCurrentProfileName, so an empty profile name gives a path with an empty profile
            ' segment.
            rootKey = My.Computer.Registry.CurrentUser.OpenSubKey(_acadGeneralRegistryNameA)
            If Not IsNothing(rootKey) Then
                Dim result As String = rootKey.GetValue(VarName)
                rootKey.Close()
                ' Closed before returning, as in the other three accessors. Each call opens the
                ' key anew and sees the registry's current contents.
                Return result
            Else
                Message.ErrMessage("環境変数 " & VarName & " を取得できません")
                Return Nothing
            End If
        Catch ex As System.Exception
            Message.ErrMessage("環境変数 " & VarName & " を取得できません")
            Return Nothing
        Finally
        End Try
    End Function

End Class
