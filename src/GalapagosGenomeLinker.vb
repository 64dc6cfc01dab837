Imports System.Drawing.Drawing2D
Imports Grasshopper.GUI
Imports Grasshopper.GUI.Canvas
Imports Grasshopper.Kernel
Imports Grasshopper.Kernel.Special

''' <summary>
''' Links a number slider or Gene Pool to the genome the way wires connect parameters: a plain
''' release replaces the genes, Shift adds and Ctrl removes.
''' </summary>
Public Class GalapagosGenomeLinker
    Inherits GalapagosLinker

    Public Sub New(ByVal canvas As GH_Canvas, ByVal mouseEvent As GH_CanvasMouseEvent, ByVal owner As GalapagosObject)
        MyBase.New(canvas, mouseEvent, owner)
    End Sub

    ''' <summary>
    ''' Same drawing as the fitness wire, but from the gene grip and with the source-wire pen.
    ''' </summary>
    Protected Overrides Function WirePath(ByVal target As PointF) As GraphicsPath
        Return GalapagosObjectAttributes.SourceWirePath(OwnerAttributes.GeneGrip, New RectangleF(target, SizeF.Empty))
    End Function
    Protected Overrides ReadOnly Property WirePen() As Pen
        Get
            Return GalapagosObjectAttributes.SourceWire_Thick
        End Get
    End Property

    ''' <summary>
    ''' Any object other than a number slider or Gene Pool, including Nothing from a release over
    ''' empty canvas, is ignored without recording undo.
    ''' </summary>
    Protected Overrides Sub Link(ByVal target As IGH_DocumentObject)
        If (Not (TypeOf target Is GH_NumberSlider OrElse TypeOf target Is GalapagosGeneListObject)) Then Return

        Owner.RecordUndoEvent("Galapagos Gene change")
        Dim id As Guid = target.InstanceGuid
        ' ModifierKeys is compared as a whole value, so Shift and Ctrl held together match neither
        ' case and fall to Case Else, which replaces all genes.
        Select Case Control.ModifierKeys
            Case Keys.Shift
                ' Shift appends the id only when IsInput(id) is false.
                If (Not Owner.IsInput(id)) Then Owner.Inputs.Add(id)
            Case Keys.Control
                ' The undo event has already been recorded at this point, so a Ctrl release over a
                ' source that is not linked still records one.
                Owner.Inputs.Remove(id)
            Case Else
                ' A plain release leaves Inputs holding exactly this one id, whatever was linked
                ' before.
                Owner.Inputs.Clear()
                Owner.Inputs.Add(id)
        End Select
    End Sub

End Class
