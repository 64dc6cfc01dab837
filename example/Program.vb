Imports Grasshopper.GUI
Imports Grasshopper.Kernel
Imports Grasshopper.Kernel.Parameters
Imports Grasshopper.Kernel.Special
Imports Grasshopper.Kernel.Types
Imports GalapagosComponents

''' <summary>
''' The start: does the host's part and no more. It opens the host window with a small model: two
''' number sliders, a Gene Pool of three genes, a fitness parameter computed from them and one
''' Galapagos object, not yet linked.
''' </summary>
Public Module Program

    <STAThread>
    Public Sub Main()
        Application.EnableVisualStyles()
        Application.Run(CreateEditor())
    End Sub

    ''' <summary>
    ''' The host window holding the model, not yet shown.
    ''' </summary>
    Public Function CreateEditor() As GH_DocumentEditor
        Dim editor As New GH_DocumentEditor()
        editor.Text = "Galapagos example"
        editor.ClientSize = New Size(720, 480)
        Dim doc As GH_Document = editor.Canvas.Document

        Dim x As GH_NumberSlider = AddSlider(doc, "x", 40, 40)
        Dim y As GH_NumberSlider = AddSlider(doc, "y", 40, 100)

        Dim pool As New GalapagosGeneListObject()
        pool.Count = 3
        Place(doc, pool, 40, 160)

        Dim fitness As New FitnessParameter()
        fitness.AddSource(x)
        fitness.AddSource(y)
        fitness.AddSource(pool)
        Place(doc, fitness, 380, 110)

        Place(doc, New GalapagosObject(), 380, 240)

        doc.NewSolution(True)
        Return editor
    End Function

    Private Function AddSlider(doc As GH_Document, name As String, left As Single, top As Single) As GH_NumberSlider
        Dim slider As New GH_NumberSlider()
        slider.NickName = name
        slider.Minimum = -10D
        slider.Maximum = 10D
        slider.DecimalPlaces = 2
        slider.Value = 0D
        Place(doc, slider, left, top)
        Return slider
    End Function

    Private Sub Place(doc As GH_Document, obj As IGH_DocumentObject, left As Single, top As Single)
        doc.AddObject(obj, False)
        obj.Attributes.Pivot = New PointF(left, top)
        obj.Attributes.ExpireLayout()
    End Sub

End Module

''' <summary>
''' A number parameter whose data is the fitness -(x-3)^2 - (y+1)^2 - sum(((g-25)/10)^2) of its
''' sources x, y and the Gene Pool's genes g; its optimum is 0 at x = 3, y = -1 and every g = 25.
''' </summary>
Public Class FitnessParameter
    Inherits Param_Number

    Public Sub New()
        NickName = "Fitness"
    End Sub

    Public Overrides ReadOnly Property ComponentGuid As Guid
        Get
            Return New Guid("{6B1F3E2A-4C55-4F0E-9A43-2B9D7C1E8F60}")
        End Get
    End Property

    Protected Overrides Sub CollectVolatileData_FromSources()
        Dim values As New List(Of List(Of Double))
        For Each source As IGH_Param In Sources
            Dim numbers As New List(Of Double)
            For Each item As Object In source.VolatileData.AllData(True)
                Dim number As Double
                If GH_Convert.ToDouble(item, number, GH_Conversion.Both) Then numbers.Add(number)
            Next
            values.Add(numbers)
        Next
        m_data.Clear()
        If values.Count < 3 OrElse values(0).Count = 0 OrElse values(1).Count = 0 Then Return

        Dim fitness As Double = -(values(0)(0) - 3) ^ 2 - (values(1)(0) + 1) ^ 2
        For Each gene As Double In values(2)
            fitness -= ((gene - 25) / 10) ^ 2
        Next
        m_data.Append(New GH_Number(fitness))
    End Sub

End Class
