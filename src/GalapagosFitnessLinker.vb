Imports System.Drawing.Drawing2D
Imports Grasshopper.GUI
Imports Grasshopper.GUI.Canvas
Imports Grasshopper.Kernel

''' <summary>
''' Links the parameter the wire is released over, floating or an output, as the fitness.
''' </summary>
Public Class GalapagosFitnessLinker
    Inherits GalapagosLinker

    Public Sub New(ByVal canvas As GH_Canvas, ByVal mouseEvent As GH_CanvasMouseEvent, ByVal owner As GalapagosObject)
        MyBase.New(canvas, mouseEvent, owner)
    End Sub

    ''' <summary>
    ''' The wire runs from the owner's fitness grip to a zero-size rectangle at the pointer; the
    ''' base class calls this on every canvas paint while the drag lasts.
    ''' </summary>
    Protected Overrides Function WirePath(ByVal target As PointF) As GraphicsPath
        Return GalapagosObjectAttributes.FloatingTargetWirePath(OwnerAttributes.FitnessGrip, New RectangleF(target, SizeF.Empty))
    End Function
    Protected Overrides ReadOnly Property WirePen() As Pen
        Get
            Return GalapagosObjectAttributes.TargetWire_Thick
        End Get
    End Property

    ''' <summary>
    ''' A release over empty canvas passes Nothing, which fails the type test, so nothing is linked
    ''' and no undo event is recorded.
    ''' </summary>
    Protected Overrides Sub Link(ByVal target As IGH_DocumentObject)
        If (Not (TypeOf target Is IGH_Param)) Then Return

        Owner.RecordUndoEvent("Galapagos Fitness change")
        ' The link is kept as the parameter's InstanceGuid, so a second release over another
        ' parameter replaces the first rather than adding to it.
        Owner.Output = target.InstanceGuid
    End Sub

End Class
