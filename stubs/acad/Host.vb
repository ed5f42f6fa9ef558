' Stand-in for the host CAD program (not the real product): `mono acad.exe <plug-in.dll>...` opens a
' new drawing, loads each plug-in, calls Initialize, registers its commands, then reads commands from
' standard input. Its own commands are OPTIONS (also "+OPTIONS n"), NEW and QUIT.
Imports System.Collections.Concurrent
Imports System.Reflection
Imports System.Threading
Imports System.Windows.Forms
Imports Application = Autodesk.AutoCAD.ApplicationServices.Application
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.Runtime

Namespace Autodesk.AutoCAD

    Public Module Host
        Private ReadOnly Commands As New Dictionary(Of String, MethodInfo)(StringComparer.OrdinalIgnoreCase)
        Private ReadOnly Applications As New List(Of IExtensionApplication)
        ''' <summary>Input to read before standard input: the rest of a line after a space, and strings sent to execute.</summary>
        Private ReadOnly Typed As New LinkedList(Of String)
        Private ReadOnly Sent As New List(Of String)
        Private _stdin As BlockingCollection(Of String)
        Private _ended As Boolean
        Private _running As Boolean

        ''' <summary>The built-in tabs of the Options dialog, counted before the plug-ins' tabs.</summary>
        Private ReadOnly BuiltInTabs As String() = {"ファイル", "表示", "開く/保存", "印刷とパブリッシュ", "システム", "基本設定", "作図補助", "3D モデリング", "選択", "プロファイル"}

        ''' <summary>Lines typed at a terminal show already; others are echoed.</summary>
        <Global.System.Runtime.InteropServices.DllImport("libc")>
        Private Function isatty(fd As Integer) As Integer
        End Function

        <STAThread>
        Public Sub Main(args As String())
            Global.System.Windows.Forms.Application.EnableVisualStyles()
            _stdin = New BlockingCollection(Of String)
            Dim reader As New Thread(Sub()
                                         Do
                                             Dim line As String = Console.In.ReadLine()
                                             _stdin.Add(line)
                                             If line Is Nothing Then Exit Do
                                         Loop
                                     End Sub) With {.IsBackground = True}
            reader.Start()
            Dim docs As DocumentCollection = Application.DocumentManager
            For Each file As String In args
                LoadPlugIn(file)
            Next
            Do
                Dim line As String = Prompt(vbLf & "コマンド: ")
                If line Is Nothing OrElse String.Equals(line.Trim(), "QUIT", StringComparison.OrdinalIgnoreCase) Then Exit Do
                Execute(line)
            Loop
            For Each app As IExtensionApplication In Applications
                app.Terminate()
            Next
            Console.Out.WriteLine()
        End Sub

        ''' <summary>Loads a plug-in: Initialize on its extension application, then its commands.</summary>
        Friend Sub LoadPlugIn(file As String)
            Dim asm As Assembly = Assembly.LoadFrom(IO.Path.GetFullPath(file))
            For Each t As Type In asm.GetTypes()
                If GetType(IExtensionApplication).IsAssignableFrom(t) AndAlso Not t.IsAbstract Then
                    Dim app As IExtensionApplication = CType(Activator.CreateInstance(t), IExtensionApplication)
                    Applications.Add(app)
                    app.Initialize()
                End If
            Next
            RegisterCommands(asm)
        End Sub

        Friend Sub RegisterCommands(asm As Assembly)
            For Each t As Type In asm.GetTypes()
                For Each m As MethodInfo In t.GetMethods(BindingFlags.Public Or BindingFlags.Instance Or BindingFlags.Static)
                    For Each attribute As CommandMethodAttribute In m.GetCustomAttributes(GetType(CommandMethodAttribute), False)
                        Commands(attribute.GlobalName) = m
                    Next
                Next
            Next
        End Sub

        ''' <summary>One typed command line; what follows a space is the input of its first prompt.</summary>
        Friend Sub Execute(line As String)
            line = line.Trim()
            If line = "" Then Return
            If line.StartsWith("(") Then
                Console.Out.Write(vbLf & "AutoLISP はこの代役にはありません: " & line)
                Return
            End If
            Dim space As Integer = line.IndexOf(" "c)
            If space > 0 Then
                Typed.AddFirst(line.Substring(space + 1))
                line = line.Substring(0, space)
            End If
            Dim doc As Document = Application.DocumentManager.MdiActiveDocument
            _running = True
            Try
                Dim command As MethodInfo = Nothing
                If Commands.TryGetValue(line, command) Then
                    Dim target As Object = Nothing
                    If Not command.IsStatic AndAlso Not doc.CommandObjects.TryGetValue(command.DeclaringType, target) Then
                        target = Activator.CreateInstance(command.DeclaringType)
                        doc.CommandObjects(command.DeclaringType) = target
                    End If
                    command.Invoke(target, Nothing)
                ElseIf String.Equals(line, "NEW", StringComparison.OrdinalIgnoreCase) Then
                    Application.DocumentManager.Add("")
                ElseIf String.Equals(line, "OPTIONS", StringComparison.OrdinalIgnoreCase) Then
                    ShowOptions(0)
                ElseIf String.Equals(line, "+OPTIONS", StringComparison.OrdinalIgnoreCase) Then
                    Dim tab As Integer
                    If Integer.TryParse(Prompt("タブ インデックス <0>: "), tab) Then ShowOptions(tab) Else ShowOptions(0)
                Else
                    Console.Out.Write(vbLf & "コマンド """ & line & """ は不明です。F1 キーを押すとヘルプが表示されます。")
                End If
            Catch ex As TargetInvocationException
                Console.Out.Write(vbLf & "; エラー: " & ex.InnerException.Message)
            Finally
                _running = False
            End Try
            For i As Integer = Sent.Count - 1 To 0 Step -1
                Typed.AddFirst(Sent(i))
            Next
            Sent.Clear()
        End Sub

        ''' <summary>Lines sent to execute run after the current command, as typed input.</summary>
        Friend Sub Send(text As String)
            Dim lines As String() = text.Replace(vbCr, vbLf).Split({vbLf}, StringSplitOptions.None)
            Dim count As Integer = If(text.EndsWith(vbLf) OrElse text.EndsWith(vbCr), lines.Length - 1, lines.Length)
            Dim target As List(Of String) = If(_running, Sent, New List(Of String))
            target.AddRange(lines.Take(count))
            If Not _running Then
                For i As Integer = target.Count - 1 To 0 Step -1
                    Typed.AddFirst(target(i))
                Next
            End If
        End Sub

        ''' <summary>Writes the prompt and reads one line: Nothing at the end of input. Open windows keep responding while it waits.</summary>
        Friend Function Prompt(message As String) As String
            Console.Out.Write(message)
            Console.Out.Flush()
            If Typed.Count > 0 Then
                Dim line As String = Typed.First.Value
                Typed.RemoveFirst()
                Console.Out.WriteLine(line)
                Return line
            End If
            If _ended Then Return Nothing
            If _stdin Is Nothing Then
                Dim direct As String = Console.In.ReadLine()
                If direct Is Nothing Then _ended = True
                Return direct
            End If
            Do
                Dim line As String = Nothing
                If _stdin.TryTake(line, 50) Then
                    If line Is Nothing Then _ended = True Else If isatty(0) = 0 Then Console.Out.WriteLine(line)
                    Return line
                End If
                Global.System.Windows.Forms.Application.DoEvents()
            Loop
        End Function

        ''' <summary>Forgets that the input ended and what was queued, for a new run of commands in the same process.</summary>
        Friend Sub ResetInput()
            _ended = False
            Typed.Clear()
            Sent.Clear()
        End Sub

        ''' <summary>The Options dialog: the built-in tabs, then one for each tab the plug-ins add; OK runs each added tab's action.</summary>
        Friend Sub ShowOptions(tab As Integer)
            Dim added As TabbedDialogEventArgs = Application.CollectOptionTabs()
            Using dialog As New Form With {.Text = "オプション", .Name = "Options", .Size = New Drawing.Size(640, 520)}
                Dim tabs As New TabControl With {.Dock = DockStyle.Fill, .Name = "Tabs"}
                For Each name As String In BuiltInTabs
                    tabs.TabPages.Add(New TabPage(name))
                Next
                For Each pair In added.Tabs
                    Dim page As New TabPage(pair.Key)
                    page.Controls.Add(pair.Value.Control)
                    tabs.TabPages.Add(page)
                Next
                Dim buttons As New FlowLayoutPanel With {.Dock = DockStyle.Bottom, .FlowDirection = FlowDirection.RightToLeft, .Height = 36}
                Dim cancel As New Button With {.Text = "キャンセル", .Name = "ButtonCancel", .DialogResult = DialogResult.Cancel}
                Dim ok As New Button With {.Text = "OK", .Name = "ButtonOK", .DialogResult = DialogResult.OK}
                buttons.Controls.AddRange({cancel, ok})
                dialog.Controls.Add(tabs)
                dialog.Controls.Add(buttons)
                dialog.AcceptButton = ok : dialog.CancelButton = cancel
                ' Every added tab is shown once, so each control loads its settings before OK runs its action.
                AddHandler dialog.Shown, Sub()
                                             For i As Integer = BuiltInTabs.Length To tabs.TabCount - 1
                                                 tabs.SelectedIndex = i
                                             Next
                                             tabs.SelectedIndex = Math.Min(Math.Max(tab, 0), tabs.TabCount - 1)
                                         End Sub
                If Application.ShowModalDialog(dialog) = DialogResult.OK Then
                    For Each pair In added.Tabs
                        pair.Value.OnOK.Invoke()
                    Next
                End If
            End Using
        End Sub
    End Module

End Namespace
