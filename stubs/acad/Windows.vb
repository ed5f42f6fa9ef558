' Stand-in for the host CAD system's window parts (not the real product): the status bar and its
' panes, palette sets as tool windows, task dialogs asked on the command line, and the ribbon's tabs.
Imports System.Drawing
Imports System.Windows.Forms

Namespace Autodesk.AutoCAD.Windows

    Public Enum PaneStyles
        Normal = 1
        NoBorders = 2
        Command = 8
    End Enum

    Public Class StatusBarMouseDownEventArgs
        Inherits EventArgs
        Public ReadOnly Property Button As MouseButtons
        Friend Sub New(button As MouseButtons)
            Me.Button = button
        End Sub
    End Class

    Public Delegate Sub StatusBarMouseDownEventHandler(sender As Object, e As StatusBarMouseDownEventArgs)

    Public Class Pane
        Public Property Enabled As Boolean
        Public Property Visible As Boolean
        Public Property MinimumWidth As Integer
        Public Property Text As String = ""
        Public Property ToolTipText As String = ""
        Public Property Style As PaneStyles = PaneStyles.Normal
        Public Event MouseDown As StatusBarMouseDownEventHandler
        ''' <summary>A click of the user on the pane.</summary>
        Friend Sub Click()
            RaiseEvent MouseDown(Me, New StatusBarMouseDownEventArgs(MouseButtons.Left))
        End Sub
    End Class

    Public Class PaneCollection
        Inherits List(Of Pane)
    End Class

    Public Class StatusBar
        Public ReadOnly Property Panes As New PaneCollection
        ''' <summary>
        ''' The body is empty in this stub, so pane changes are never redrawn, whereas the host's
        ''' Update refreshes the status bar to show them.
        ''' </summary>
        Public Sub Update()
        End Sub
    End Class

    <Flags>
    Public Enum PaletteSetStyles
        ShowPropertiesMenu = 2
        ShowAutoHideButton = 4
        ShowCloseButton = 8
        ShowTabForSingle = 64
    End Enum

    Public Enum DockSides
        Left = &H1000
    End Enum

    ''' <summary>A tool window holding the added controls, one tab each.</summary>
    Public Class PaletteSet
        Friend ReadOnly Window As New Form With {.FormBorderStyle = FormBorderStyle.SizableToolWindow, .ShowInTaskbar = False}
        Private ReadOnly _tabs As New TabControl With {.Dock = DockStyle.Fill}
        Public Property Style As PaletteSetStyles
        ''' <summary>
        ''' Style and Dock are only stored in this stub: the window never docks and its buttons do
        ''' not follow Style, unlike the host's palette set, which docks to the given side and shows
        ''' the chosen buttons.
        ''' </summary>
        Public Property Dock As DockSides
        Public Sub New(name As String)
            Window.Text = name
            Window.Controls.Add(_tabs)
            AddHandler Window.FormClosing, Sub(s, e)
                                               e.Cancel = True
                                               Window.Hide()
                                           End Sub
        End Sub
        Public Sub Add(name As String, control As Control)
            Dim page As New TabPage(name)
            control.Dock = DockStyle.Fill
            page.Controls.Add(control)
            _tabs.TabPages.Add(page)
        End Sub
        Public Property Size As Size
            Get
                Return Window.Size
            End Get
            Set(value As Size)
                Window.Size = value
            End Set
        End Property
        Public Property MinimumSize As Size
            Get
                Return Window.MinimumSize
            End Get
            Set(value As Size)
                Window.MinimumSize = value
            End Set
        End Property
        Public Property Visible As Boolean
            Get
                Return Window.Visible
            End Get
            Set(value As Boolean)
                Window.Visible = value
            End Set
        End Property
    End Class

End Namespace

Namespace Autodesk.Windows

    <Flags>
    Public Enum TaskDialogCommonButtons
        None = 0
        Cancel = 8
    End Enum

    Public Enum TaskDialogIcon
        None = 0
    End Enum

    Public Class TaskDialogButton
        Public Property ButtonId As Integer
        Public Property ButtonText As String = ""
    End Class

    ''' <summary>Shown on the command line: it lists its text, radio buttons and buttons with their ids, then reads the radio id and the button id (blank = the default, end of input = Cancel).</summary>
    Public Class TaskDialog
        Public Property WindowTitle As String = ""
        Public Property MainInstruction As String = ""
        Public Property ContentText As String = ""
        Public Property FooterText As String = ""
        Public Property RadioButtons As New List(Of TaskDialogButton)
        Public Property Buttons As New List(Of TaskDialogButton)
        Public Property CommonButtons As TaskDialogCommonButtons
        Public Property DefaultRadioButton As Integer
        Public Property MainIcon As TaskDialogIcon
        Public Property Width As Integer

        Private Shared ReadOnly CommonIds As New Dictionary(Of TaskDialogCommonButtons, Integer) From {
            {TaskDialogCommonButtons.Cancel, 2}}

        ''' <summary>
        ''' The hwnd argument is ignored and verificationChecked is never set in this stub, while
        ''' the host's dialog is owned by that window and reports its verification check box. Width
        ''' and MainIcon also change nothing here.
        ''' </summary>
        Public Function Show(hwnd As IntPtr, ByRef verificationChecked As Boolean, ByRef radioButtonId As Integer) As Integer
            Dim out As IO.TextWriter = Console.Out
            out.WriteLine()
            out.WriteLine("[" & WindowTitle & "] " & MainInstruction)
            If ContentText <> "" Then out.WriteLine(ContentText)
            Dim ids As New List(Of Integer)
            For Each b As TaskDialogButton In Buttons
                ids.Add(b.ButtonId)
            Next
            For Each common As KeyValuePair(Of TaskDialogCommonButtons, Integer) In CommonIds
                If (CommonButtons And common.Key) <> 0 Then ids.Add(common.Value)
            Next
            radioButtonId = DefaultRadioButton
            If RadioButtons.Count > 0 Then
                For Each b As TaskDialogButton In RadioButtons
                    out.WriteLine("  (" & b.ButtonId & ") " & b.ButtonText.Replace(vbCrLf, " "))
                Next
                Dim radio As Integer = ReadId("選択 <" & DefaultRadioButton & ">: ", DefaultRadioButton, RadioButtons.Select(Function(b) b.ButtonId))
                If radio = 0 Then Return 2
                radioButtonId = radio
            End If
            Dim labels As New List(Of String)
            For Each b As TaskDialogButton In Buttons
                labels.Add("[" & b.ButtonId & "] " & b.ButtonText)
            Next
            For Each common As KeyValuePair(Of TaskDialogCommonButtons, Integer) In CommonIds
                If (CommonButtons And common.Key) <> 0 Then labels.Add("[" & common.Value & "] " & common.Key.ToString())
            Next
            If FooterText <> "" Then out.WriteLine(FooterText)
            out.WriteLine("  " & String.Join("  ", labels))
            Dim firstButton As Integer = If(ids.Count > 0, ids(0), 1)
            Dim button As Integer = ReadId("ボタン <" & firstButton & ">: ", firstButton, ids)
            Return If(button = 0, 2, button)
        End Function

        ''' <summary>0 at the end of input.</summary>
        Private Shared Function ReadId(message As String, defaultId As Integer, allowed As IEnumerable(Of Integer)) As Integer
            Do
                Dim line As String = Autodesk.AutoCAD.Host.Prompt(message)
                If line Is Nothing Then Return 0
                If line.Trim() = "" Then Return defaultId
                Dim id As Integer
                If Integer.TryParse(line.Trim(), id) AndAlso allowed.Contains(id) Then Return id
            Loop
        End Function
    End Class

    Public Class RibbonTab
        Public Property Title As String = ""
    End Class

    Public Class RibbonControl
        Public ReadOnly Property Tabs As New List(Of RibbonTab)
        Public Function FindTab(title As String) As RibbonTab
            Return Tabs.FirstOrDefault(Function(t) t.Title = title)
        End Function
    End Class

End Namespace

Namespace Autodesk.AutoCAD.Ribbon

    Public Class RibbonPaletteSet
        Public ReadOnly Property RibbonControl As New Autodesk.Windows.RibbonControl
    End Class

    ''' <summary>The host's ribbon, with its own tabs.</summary>
    Public NotInheritable Class RibbonServices
        ''' <summary>
        ''' Built once, with a fixed set of tabs, so it is never null in this stub, whereas the
        ''' host's property is null until its ribbon has been loaded.
        ''' </summary>
        Private Shared ReadOnly _ribbon As RibbonPaletteSet = MakeRibbon()
        Private Shared Function MakeRibbon() As RibbonPaletteSet
            Dim ribbon As New RibbonPaletteSet
            For Each title As String In {"ホーム", "ブロックと参照", "注釈", "ツール", "表示", "出力"}
                ribbon.RibbonControl.Tabs.Add(New Autodesk.Windows.RibbonTab With {.Title = title})
            Next
            Return ribbon
        End Function
        Public Shared ReadOnly Property RibbonPaletteSet As RibbonPaletteSet
            Get
                Return _ribbon
            End Get
        End Property
    End Class

End Namespace
