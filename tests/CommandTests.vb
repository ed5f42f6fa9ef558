Imports System.IO
Imports Autodesk.AutoCAD
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.Runtime

''' <summary>Commands typed at the host: the licence check, the command hand-off, help, ribbon and the test command.</summary>
Public Class CommandTests
    Inherits AcadTest

    Public Sub New()
        ' Registers the add-in's commands and this assembly's commands, so TEST_SEND below can be
        ' run by name.
        Host.RegisterCommands(PlugIn)
        Host.RegisterCommands(GetType(CommandTests).Assembly)
    End Sub

    <Fact>
    Public Sub EveryCommandButTheTestOneStopsAtTheLicenceCheck()
        ' Reads every CommandMethod global name of the command class by reflection, leaving out
        ' ADDS_test. The count of 144 pins that set, so an added or removed command shows up here.
        Dim names As IEnumerable(Of String) = GetType(adds2009.Adds2009.CommandClass).GetMethods().
            SelectMany(Function(m) m.GetCustomAttributes(GetType(CommandMethodAttribute), False).Cast(Of CommandMethodAttribute)()).
            Select(Function(a) a.GlobalName).Where(Function(n) n <> "ADDS_test")
        Assert.Equal(144, names.Count())
        Dim refusal As String = vbCrLf & "adds: （エラー）プロテクトキーが見つかりません" & vbCrLf & vbCrLf
        For Each name As String In names
            ' Only output written after this point is compared, so each command must print exactly
            ' the refusal text and nothing more.
            Dim before As Integer = Output.Length
            Host.Execute(name)
            Assert.Equal(refusal, Output.Substring(before))
        Next
        Assert.Null(Host.Prompt(""))
    End Sub

    <Fact>
    Public Sub SentTextRunsAfterTheCurrentCommand()
        ' TEST_SEND prints its marker at once, while the sent texts run only when RunSent drains
        ' them. The index order proves this, and also that they run in the order sent.
        Host.Execute("TEST_SEND")
        RunSent()
        Dim sent As Integer = Output.IndexOf("[送った]")
        Dim unknown As Integer = Output.IndexOf("コマンド ""ADD_AERASE"" は不明です")
        Dim lisp As Integer = Output.IndexOf("AutoLISP はこの代役にはありません: (vl-vbarun ""ADD_ENED.dvb!MdlARYArc.ADD_ARRAYArc"")")
        Assert.True(sent >= 0 AndAlso sent < unknown AndAlso unknown < lisp, Output)
    End Sub

    ''' <summary>What ADDS_Help does past the licence check: the PDF in the install folder, to the system's opener.</summary>
    <Fact>
    Public Sub HelpPdfGoesToTheSystemOpener()
        Dim bin As String = Install() & "-bin"
        Directory.CreateDirectory(bin)
        Dim record As String = Path.Combine(bin, "opened")
        ' Puts a shell script named xdg-open first on PATH. It writes its first argument to the
        ' record file, so the path handed to the system opener can be read back.
        File.WriteAllText(Path.Combine(bin, "xdg-open"), "#!/bin/sh" & vbLf & "echo ""$1"" > '" & record & "'" & vbLf)
        Process.Start("chmod", "+x " & Path.Combine(bin, "xdg-open")).WaitForExit()
        Environment.SetEnvironmentVariable("PATH", bin & ":" & Environment.GetEnvironmentVariable("PATH"))
        Dim pdf As String = Reg.AddsLocation & "アドメニュー21ver9.pdf"
        Assert.True(File.Exists(pdf))
        Process.Start(pdf)
        Dim waited As Integer = 0
        ' Polls every 100 ms and gives up after 100 tries, about 10 seconds, because the opener
        ' runs in its own process.
        While Not File.Exists(record) AndAlso waited < 100
            Threading.Thread.Sleep(100) : waited += 1
        End While
        Assert.Equal(pdf, File.ReadAllText(record).Trim())
    End Sub

    <Fact>
    Public Sub TestCommandGroupsTheSelection()
        Dim a As ObjectId = AddLine(0, 0, 1, 0), b As ObjectId = AddLine(0, 1, 1, 1)
        ' "all" selects both lines and the empty line ends the selection.
        Input("all" & vbLf & vbLf)
        Host.Execute("ADDS_test")
        Dim grp As Group = Groups().Single()
        ' The group is anonymous and selectable and holds both lines in the order they were
        ' created.
        Assert.True(grp.IsAnonymous AndAlso grp.Selectable)
        Assert.Equal({a, b}, grp.GetAllEntityIds())
    End Sub
End Class

''' <summary>A command of the tests: it sends what ADDS_AERASE and ADDS_ARRAYARC send once past the licence check.</summary>
Public Class SendingCommand
    <CommandMethod("TEST_SEND")>
    Public Sub SendLikeTheCommands()
        ' SendCommand queues the text to run after the current command, so the marker written next
        ' appears first in the output.
        adds.Tools.SendCommand("ADD_AERASE")
        adds.Tools.SendCommand("(vl-vbarun ""ADD_ENED.dvb!MdlARYArc.ADD_ARRAYArc"")")
        Console.Out.Write("[送った]")
    End Sub
End Class
