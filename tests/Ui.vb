Imports System.Reflection
Imports System.Runtime.ExceptionServices
Imports GalapagosExample
Imports System.Threading
Imports Grasshopper.GUI
Imports Grasshopper.GUI.Canvas
Imports Grasshopper.Kernel
Imports Grasshopper.Kernel.Special

''' <summary>
''' Runs test bodies on one WinForms thread, builds the example's window and drives its canvas by
''' mouse the way the window's own messages do.
''' </summary>
Friend Module Ui

    Private ReadOnly Host As Form = StartHost()

    Private Function StartHost() As Form
        Dim ready As New ManualResetEvent(False)
        Dim form As Form = Nothing
        Dim thread As New Thread(Sub()
                                     form = New Form With {.ShowInTaskbar = False}
                                     Dim handle As IntPtr = form.Handle
                                     ready.Set()
                                     Application.Run()
                                 End Sub)
        thread.SetApartmentState(ApartmentState.STA)
        thread.IsBackground = True
        thread.Start()
        ready.WaitOne()
        Return form
    End Function

    ''' <summary>
    ''' Runs body on the WinForms thread, then closes every window it left open.
    ''' </summary>
    Public Sub Run(body As Action)
        Dim failure As Exception = Nothing
        Host.Invoke(New Action(Sub()
                                   Try
                                       body()
                                   Catch ex As Exception
                                       failure = ex
                                   Finally
                                       For Each open As Form In Application.OpenForms.Cast(Of Form)().ToList()
                                           open.Dispose()
                                       Next
                                   End Try
                               End Sub))
        If failure IsNot Nothing Then ExceptionDispatchInfo.Capture(failure).Throw()
    End Sub

    ''' <summary>
    ''' Processes the window's messages until the condition holds; answers whether it does.
    ''' </summary>
    Public Function Pump(condition As Func(Of Boolean), Optional seconds As Double = 60) As Boolean
        Dim deadline As Date = Date.Now.AddSeconds(seconds)
        Do Until condition() OrElse Date.Now > deadline
            Application.DoEvents()
            Thread.Sleep(1)
        Loop
        Return condition()
    End Function

    ''' <summary>
    ''' The example's window, shown, with its objects in document order: x, y, Gene Pool, fitness,
    ''' Galapagos.
    ''' </summary>
    Public Function Example() As GH_DocumentEditor
        Dim editor As GH_DocumentEditor = Program.CreateEditor()
        editor.Show()
        ' The canvas lays its objects out as it paints them.
        editor.Canvas.Refresh()
        Return editor
    End Function

    Public Function Find(Of T As IGH_DocumentObject)(editor As GH_DocumentEditor, Optional index As Integer = 0) As T
        Return editor.Canvas.Document.Objects.OfType(Of T)().ElementAt(index)
    End Function

    Public Sub Mouse(canvas As GH_Canvas, method As String, button As MouseButtons, at As PointF, Optional clicks As Integer = 1)
        Dim args As New MouseEventArgs(button, clicks, CInt(at.X), CInt(at.Y), 0)
        GetType(Control).GetMethod(method, BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(canvas, {args})
    End Sub

    ''' <summary>
    ''' Presses the left button at one point, moves to another and releases it there.
    ''' </summary>
    Public Sub Drag(canvas As GH_Canvas, from As PointF, [to] As PointF)
        Mouse(canvas, "OnMouseDown", MouseButtons.Left, from)
        Mouse(canvas, "OnMouseMove", MouseButtons.Left, New PointF((from.X + [to].X) / 2, (from.Y + [to].Y) / 2))
        Mouse(canvas, "OnMouseMove", MouseButtons.Left, [to])
        Mouse(canvas, "OnMouseUp", MouseButtons.Left, [to])
    End Sub

    Public Function Centre(obj As IGH_DocumentObject) As PointF
        Dim bounds As RectangleF = obj.Attributes.Bounds
        Return New PointF(bounds.X + bounds.Width / 2, bounds.Y + bounds.Height / 2)
    End Function

    ''' <summary>
    ''' Links both sliders, the Gene Pool and the fitness parameter to the Galapagos object by
    ''' dragging from its grips, and answers the object.
    ''' </summary>
    Public Function LinkAll(editor As GH_DocumentEditor) As GalapagosObject
        Dim galapagos As GalapagosObject = Find(Of GalapagosObject)(editor)
        Dim attributes = DirectCast(galapagos.Attributes, GalapagosObjectAttributes)
        Drag(editor.Canvas, attributes.GeneGrip, Centre(Find(Of GH_NumberSlider)(editor)))
        galapagos.Inputs.Add(Find(Of GH_NumberSlider)(editor, 1).InstanceGuid)
        galapagos.Inputs.Add(Find(Of GalapagosGeneListObject)(editor).InstanceGuid)
        Drag(editor.Canvas, attributes.FitnessGrip, Centre(Find(Of FitnessParameter)(editor)))
        Return galapagos
    End Function

End Module
