Imports System.Reflection

' The tests share the cancomm stand-in and the QdCan singleton: run them one at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Reloads the cancomm stand-in from a cryostat file: QdCan's constructor initialises the board,
''' and the stand-in reads the file named by CANCOMM_NODES there.
''' </summary>
Public Class StandIn
    Inherits QdCan

    Public Shared ReadOnly Sample As String = Environment.GetEnvironmentVariable("CANCOMM_NODES")

    Private Sub New()
    End Sub

    Public Shared Sub Load(ByVal NodesFile As String)
        Environment.SetEnvironmentVariable("CANCOMM_NODES", NodesFile)
        Dim Init As New StandIn
        Environment.SetEnvironmentVariable("CANCOMM_NODES", Sample)
    End Sub

    ''' <summary>
    ''' Reloads the sample cryostat less one node.
    ''' </summary>
    Public Shared Sub LoadWithout(ByVal NodeID As Integer)
        Dim NodesFile As String = IO.Path.GetTempFileName()
        IO.File.WriteAllLines(NodesFile, IO.File.ReadAllLines(Sample).Where(Function(L) Not L.StartsWith(NodeID & " ")))
        Load(NodesFile)
    End Sub
End Class

''' <summary>
''' Returns one object per resource name, so that a picture can be told from another by reference
''' while the placeholder art is blank.
''' </summary>
Public Class SameObjectResources
    Inherits Resources.ResourceManager

    Private Objects As New Dictionary(Of String, Object)

    Public Sub New()
        MyBase.New("VLCryoMon.Resources", GetType(Mainfrm).Assembly)
    End Sub

    Public Overrides Function GetObject(ByVal Name As String, ByVal Culture As Globalization.CultureInfo) As Object
        If Not Objects.ContainsKey(Name) Then Objects(Name) = MyBase.GetObject(Name, Culture)
        Return Objects(Name)
    End Function
End Class

Public Module Ui
    Sub New()
        GetType(Mainfrm).Assembly.GetType("VLCryoMon.My.Resources.Resources") _
            .GetField("resourceMan", BindingFlags.NonPublic Or BindingFlags.Static).SetValue(Nothing, New SameObjectResources)
    End Sub

    ''' <summary>
    ''' Pumps messages on this thread until Condition holds, for ten seconds at most.
    ''' </summary>
    Public Function WaitFor(ByVal Condition As Func(Of Boolean)) As Boolean
        Dim Until As Date = Now.AddSeconds(10)
        Do Until Condition()
            If Now > Until Then Return False
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        Loop
        Return True
    End Function

    ''' <summary>
    ''' The main window as the program makes it, shown, after its first poll pass and display refresh.
    ''' </summary>
    Public Function OpenMain() As Mainfrm
        Dim F As Mainfrm = VLCryoMon.My.MyProject.Forms.Mainfrm
        F.Show()
        WaitFor(Function() F.DoneWithFirstReadOfSDOs)
        WaitFor(Function() F.CryopumpV.Text <> "00.00 V")
        Return F
    End Function

    ''' <summary>
    ''' The main window with controls allowed, as Allow Controls leaves it after the right password.
    ''' </summary>
    Public Function OpenAllowed() As Mainfrm
        Dim F As Mainfrm = OpenMain()
        Answer(AddressOf F.AllowControlToolStripMenuItem.PerformClick, "OK", "PASSWORD_PLACEHOLDER")
        Return F
    End Function

    ''' <summary>
    ''' Runs Action; each modal dialog that it opens gets Entry in its text box, when given, and a click
    ''' on its button captioned Button, or else OK. Returns the dialogs' messages, Nothing when none
    ''' opened.
    ''' </summary>
    Public Function Answer(ByVal Action As Action, ByVal Button As String, Optional ByVal Entry As String = Nothing) As String
        Dim Message As String = Nothing
        Dim Timer As New Timer With {.Interval = 50}
        AddHandler Timer.Tick, _
            Sub()
                Dim Dialog As Form = Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(D) D.Modal And D.Visible)
                If Dialog Is Nothing Then Exit Sub
                Dim Text As FieldInfo = Dialog.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
                Message &= If(Text Is Nothing, "", CStr(Text.GetValue(Dialog)))
                For Each C As Control In Dialog.Controls.Cast(Of Control)().ToArray()
                    If TypeOf C Is Label Then Message &= C.Text
                    If TypeOf C Is TextBox AndAlso Entry IsNot Nothing Then C.Text = Entry
                Next
                Dim Buttons As Button() = Dialog.Controls.OfType(Of Button)().ToArray()
                Dim Choice As Button = If(Buttons.FirstOrDefault(Function(B) B.Text = Button), Buttons.First(Function(B) B.Text = "OK"))
                Choice.PerformClick()
            End Sub
        Timer.Start()
        Try
            Action()
        Finally
            Timer.Dispose()
        End Try
        Return Message
    End Function

    ''' <summary>
    ''' Raises a control's event through its protected On... method, as a mouse action would.
    ''' </summary>
    Public Sub Raise(ByVal Target As Object, ByVal OnMethod As String, ByVal Args As EventArgs)
        Target.GetType().GetMethod(OnMethod, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Target, New Object() {Args})
    End Sub

    Public Sub DoubleClick(ByVal Picture As PictureBox)
        Raise(Picture, "OnDoubleClick", EventArgs.Empty)
    End Sub

    ''' <summary>
    ''' The value the node holds now, read through the window's own list.
    ''' </summary>
    Public Function Held(ByVal F As Mainfrm, ByVal Name As String) As Object
        Return F.CanList.NamedItem(Name).CanValue
    End Function

    ''' <summary>
    ''' Writes a value to the node and re-reads it into the display, as the double-click handlers do.
    ''' </summary>
    Public Sub SetHeld(ByVal F As Mainfrm, ByVal Name As String, ByVal Value As Object)
        F.CanList.NamedItem(Name).CanValue = Value
        F.CanReader.ReadIntoCache(Name, 0)
        F.RefreshDisplay()
    End Sub
End Module

''' <summary>
''' Each test starts from the sample cryostat, and closes the main window it opened.
''' </summary>
Public MustInherit Class WithStandIn
    Implements IDisposable

    Public Sub New()
        StandIn.Load(StandIn.Sample)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        For Each F As Form In Application.OpenForms.Cast(Of Form)().ToArray()
            F.Close()
        Next
    End Sub
End Class
