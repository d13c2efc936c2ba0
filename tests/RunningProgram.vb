Imports System.Reflection

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Starts the program as the VB application framework does: Form1's default instance shows and
''' opens the Enclosure window. Mouse, key and focus events go through the controls' own event
''' methods, and menu choices through the handler that each menu item's Click calls. What the
''' Enclosure window sends to the main window is recorded.
''' </summary>
Friend Class RunningProgram
    Implements IDisposable

    Public ReadOnly Main As Form1
    Public ReadOnly Enclosure As GeometryDisplayClass
    Public Design As TLParameters
    Public Setup As DriverSetup
    Public Settings As SettingsParameters

    ' The default view draws 250 pixels a metre from the origin at (100, 170).
    Public Const OriginX As Integer = 100
    Public Const OriginY As Integer = 170

    Public Sub New()
        Main = TransmissionLine.My.MyProject.Forms.Form1
        Main.Show()
        Enclosure = CType(Main.OwnedForms(0), GeometryDisplayClass)
        AddHandler Enclosure.TLParameterUpdated, Sub(Sender, e)
                                                     Design = e.TLGeometry
                                                     Setup = e.DriverSetup
                                                 End Sub
        AddHandler Enclosure.SettingsUpdated, Sub(Sender, e) Settings = e.Settings
    End Sub

    Public Shared Sub Raise(ByVal Target As Object, ByVal Method As String, ByVal ParamArray Args() As Object)
        Dim Found As MethodInfo = Target.GetType().GetMethod(Method, BindingFlags.Instance Or BindingFlags.Public Or BindingFlags.NonPublic,
                                                             Nothing, Array.ConvertAll(Args, Function(a) a.GetType()), Nothing)
        Found.Invoke(Target, Args)
    End Sub

    Public Sub Menu(ByVal Choice As MenuChoiceType)
        Raise(Enclosure, "menuChoice", New ToolStripMenuItem With {.Tag = Choice}, EventArgs.Empty)
    End Sub

    Public Sub Key(ByVal KeyCode As Keys)
        Raise(Enclosure.GeometryDisplayBox, "OnKeyDown", New KeyEventArgs(KeyCode))
    End Sub

    Public Sub Mouse(ByVal Name As String, ByVal Button As MouseButtons, ByVal X As Integer, ByVal Y As Integer, Optional ByVal Delta As Integer = 0)
        Raise(Enclosure.GeometryDisplayBox, "OnMouse" & Name, New MouseEventArgs(Button, 1, X, Y, Delta))
    End Sub

    Public Sub Click(ByVal Button As MouseButtons, ByVal X As Integer, ByVal Y As Integer)
        Mouse("Down", Button, X, Y)
        Mouse("Up", Button, X, Y)
    End Sub

    Public Sub Drag(ByVal Button As MouseButtons, ByVal X1 As Integer, ByVal Y1 As Integer, ByVal X2 As Integer, ByVal Y2 As Integer)
        Mouse("Down", Button, X1, Y1)
        Mouse("Move", Button, X2, Y2)
        Mouse("Up", Button, X2, Y2)
    End Sub

    ''' <summary>
    ''' Types into a box and leaves it.
    ''' </summary>
    Public Sub Enter(ByVal Box As Control, ByVal Text As String)
        Box.Text = Text
        Raise(Box, "OnLostFocus", EventArgs.Empty)
    End Sub

    ''' <summary>
    ''' Types into a box and presses Enter.
    ''' </summary>
    Public Sub Press(ByVal Box As Control, ByVal Text As String)
        Box.Text = Text
        Raise(Box, "OnKeyDown", New KeyEventArgs(Keys.Enter))
    End Sub

    ''' <summary>
    ''' The node at a path such as "Rear.2.1" in the last design sent.
    ''' </summary>
    Public Function Node(ByVal Path As String) As TreeNode
        Dim Parts() As String = Path.Split("."c)
        Node = If(Parts(0) = "Rear", Design.RearEnclosure, Design.FrontEnclosure)
        For n As Integer = 1 To Parts.Length - 1
            Node = Node.Nodes(CInt(Parts(n)) - 1)
        Next
    End Function

    Public Function Element(ByVal Path As String) As TLElement
        Return CType(Node(Path).Tag, TLElement)
    End Function

    Public ReadOnly Property Selection As String
        Get
            Return Enclosure.ElementTitleLabel.Text.Trim()
        End Get
    End Property

    Public Sub Dispose() Implements IDisposable.Dispose
        Main.Close()
        Main.Dispose()
    End Sub
End Class
