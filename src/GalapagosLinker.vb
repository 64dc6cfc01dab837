Imports System.Drawing.Drawing2D
Imports Grasshopper.GUI
Imports Grasshopper.GUI.Canvas
Imports Grasshopper.GUI.Canvas.Interaction
Imports Grasshopper.Kernel

''' <summary>
''' Drags a wire from a grip of a Galapagos object to the pointer. On release the object under the
''' pointer is handed to Link, then the owner's layout expires and the interaction ends.
''' </summary>
Public MustInherit Class GalapagosLinker
    Inherits GH_AbstractInteraction

    Private ReadOnly m_owner As GalapagosObject
    Private m_point As PointF

    Protected Sub New(ByVal canvas As GH_Canvas, ByVal mouseEvent As GH_CanvasMouseEvent, ByVal owner As GalapagosObject)
        MyBase.New(canvas, mouseEvent)
        m_owner = owner
        m_point = mouseEvent.CanvasLocation
        AddHandler canvas.CanvasPostPaintObjects, AddressOf PaintWire
    End Sub

    Protected ReadOnly Property Owner() As GalapagosObject
        Get
            Return m_owner
        End Get
    End Property
    Protected ReadOnly Property OwnerAttributes() As GalapagosObjectAttributes
        Get
            Return DirectCast(m_owner.Attributes, GalapagosObjectAttributes)
        End Get
    End Property

    ''' <summary>
    ''' The wire from the grip to a point.
    ''' </summary>
    Protected MustOverride Function WirePath(ByVal target As PointF) As GraphicsPath
    Protected MustOverride ReadOnly Property WirePen() As Pen
    ''' <summary>
    ''' Links the object the wire was released over, which may be Nothing.
    ''' </summary>
    Protected MustOverride Sub Link(ByVal target As IGH_DocumentObject)

    Public Overrides Function RespondToMouseMove(ByVal sender As GH_Canvas, ByVal e As GH_CanvasMouseEvent) As GH_ObjectResponse
        m_point = e.CanvasLocation
        sender.Invalidate()
        Return GH_ObjectResponse.Handled
    End Function

    Public Overrides Function RespondToMouseUp(ByVal sender As GH_Canvas, ByVal e As GH_CanvasMouseEvent) As GH_ObjectResponse
        RemoveHandler sender.CanvasPostPaintObjects, AddressOf PaintWire

        Dim target As IGH_DocumentObject = Nothing
        Dim doc As GH_Document = m_owner.OnPingDocument
        If (doc IsNot Nothing) Then
            ' The topmost object under the pointer is the last one drawn.
            For i As Integer = doc.Objects.Count - 1 To 0 Step -1
                If (doc.Objects(i).Attributes.IsPickRegion(e.CanvasLocation)) Then
                    target = doc.Objects(i)
                    Exit For
                End If
            Next
        End If
        Link(target)

        m_owner.Attributes.ExpireLayout()
        sender.Refresh()
        Return GH_ObjectResponse.Release
    End Function

    Private Sub PaintWire(ByVal sender As GH_Canvas)
        Dim path As GraphicsPath = WirePath(m_point)
        sender.Graphics.SmoothingMode = SmoothingMode.HighQuality
        sender.Graphics.DrawPath(WirePen, path)
        path.Dispose()
    End Sub

End Class
