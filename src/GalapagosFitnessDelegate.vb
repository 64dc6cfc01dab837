Imports Grasshopper.Kernel
Imports Grasshopper.Kernel.Special
Imports Galapagos.Solvers

''' <summary>
''' Joins a genome to the sliders and Gene Pools of a document and reads its fitness from the
''' phenotype parameter. Genes follow the order in which their sources were added, one per slider
''' and one per entry of each Gene Pool.
''' </summary>
Public Class GalapagosFitnessDelegate

    Private m_phenotype As IGH_Param
    Private ReadOnly m_genotype As New List(Of IGH_Param)

    Public Property PhenoType() As IGH_Param
        Get
            Return m_phenotype
        End Get
        Set(ByVal value As IGH_Param)
            m_phenotype = value
        End Set
    End Property
    Public ReadOnly Property GenoType() As List(Of IGH_Param)
        Get
            Return m_genotype
        End Get
    End Property

    Public Sub AddGene(ByVal slider As GH_NumberSlider)
        m_genotype.Add(slider)
    End Sub
    Public Sub AddGene(ByVal list As GalapagosGeneListObject)
        m_genotype.Add(list)
    End Sub

    ''' <summary>
    ''' A genome holding the current values of all gene sources.
    ''' </summary>
    Public Function CreateGenome() As GP_Genome
        Dim genome As New GP_Genome
        For Each source As IGH_Param In m_genotype
            Dim slider As GH_NumberSlider = TryCast(source, GH_NumberSlider)
            If (slider IsNot Nothing) Then
                Dim range As Decimal = slider.Maximum - slider.Minimum
                ' A slider without a range sits at the start of it.
                If (range = 0D) Then
                    genome.Add(New GP_Gene(0.0))
                Else
                    genome.Add(New GP_Gene(CDbl((slider.Value - slider.Minimum) / range)))
                End If
            Else
                Dim list As GalapagosGeneListObject = DirectCast(source, GalapagosGeneListObject)
                For i As Integer = 0 To list.Count - 1
                    genome.Add(New GP_Gene(CDbl(list(i))))
                Next
            End If
        Next
        Return genome
    End Function

    ''' <summary>
    ''' Puts the model at the genome, solves the document and answers the average of the numbers
    ''' in the phenotype, or NaN when it holds none.
    ''' </summary>
    Public Function ComputeFitness(ByVal genome As GP_Genome) As Double
        Dim index As Integer = 0
        For Each source As IGH_Param In m_genotype
            Dim slider As GH_NumberSlider = TryCast(source, GH_NumberSlider)
            If (slider IsNot Nothing) Then
                If (index < genome.Count) Then
                    slider.Value = slider.Minimum + CDec(genome(index).NormalisedValue) * (slider.Maximum - slider.Minimum)
                End If
                index += 1
            Else
                Dim list As GalapagosGeneListObject = DirectCast(source, GalapagosGeneListObject)
                For i As Integer = 0 To list.Count - 1
                    If (index < genome.Count) Then list(i) = CDec(genome(index).NormalisedValue)
                    index += 1
                Next
            End If
            source.ExpireSolution(False)
        Next

        Dim doc As GH_Document = m_phenotype.OnPingDocument()
        If (doc IsNot Nothing) Then doc.NewSolution(False)

        Dim sum As Double = 0.0
        Dim count As Integer = 0
        For Each item As Object In m_phenotype.VolatileData.AllData(True)
            Dim value As Double
            If (GH_Convert.ToDouble(item, value, GH_Conversion.Both)) Then
                sum += value
                count += 1
            End If
        Next
        If (count = 0) Then Return Double.NaN
        Return sum / count
    End Function

End Class
