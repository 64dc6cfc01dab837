Imports Grasshopper.Kernel.Special
Imports GalapagosExample
Imports Xunit

''' <summary>
''' Checks that Ui.LinkAll's grip drags make the first number slider the Galapagos object's first
''' gene and the fitness parameter its fitness link.
''' </summary>
Public Class LinkTests

    <Fact>
    Public Sub GripsLinkGenesAndFitnessByDragging()
        Ui.Run(Sub()
                   Dim editor = Ui.Example()
                   Dim galapagos = Ui.LinkAll(editor)
                   Assert.Equal(Ui.Find(Of GH_NumberSlider)(editor).InstanceGuid, galapagos.Inputs(0))
                   Assert.Equal(Ui.Find(Of FitnessParameter)(editor).InstanceGuid, galapagos.Output)
               End Sub)
    End Sub

End Class
