' Plain stand-in for the host program's API (stubs/Grasshopper); not the real host: only the members the project and its example call.
Imports System.Net
Imports System.Text

Namespace Grasshopper.GUI.HTML

  ''' <summary>Class names, the background colour and the stylesheet that GH_HtmlWriter pages use.</summary>
  Public Class GH_CssConstants
    Public ReadOnly Property BlockChapter As String = "block_chapter"
    Public ReadOnly Property BlockContent As String = "block_content"
    Public ReadOnly Property TextSection As String = "text_section"
    Public ReadOnly Property Text As String = "text"
    Public ReadOnly Property ColourBackground As Color = Color.FromArgb(238, 238, 232)

    Public ReadOnly Property [Default] As String
      Get
        Return "body { margin: 0; padding: 0; background: " & ColorTranslator.ToHtml(ColourBackground) & "; font-family: Segoe UI, Tahoma, sans-serif; font-size: 9pt; color: #202020; }" & vbLf &
               "." & BlockChapter & " { padding: 6px 10px 2px 10px; }" & vbLf &
               "." & BlockContent & " { padding: 3px 14px; }" & vbLf &
               "." & TextSection & " { font-size: 12pt; font-weight: bold; }" & vbLf &
               "." & Text & " { font-size: 9pt; }" & vbLf &
               "a { color: #1a4c9c; text-decoration: none; } a:hover { text-decoration: underline; }"
      End Get
    End Property
  End Class

  ''' <summary>Builds the body of an HTML page piece by piece; ComposeHTMLDocument wraps it in a full page.</summary>
  Public Class GH_HtmlWriter
    Private ReadOnly m_body As New StringBuilder

    Public Property Title As String = String.Empty

    Private Shared Function Enc(text As String) As String
      Return WebUtility.HtmlEncode(text)
    End Function
    Private Shared Function Css(c As Color) As String
      Return String.Format("rgba({0},{1},{2},{3})", c.R, c.G, c.B, (c.A / 255.0).ToString("0.###", Globalization.CultureInfo.InvariantCulture))
    End Function

    Public Sub WriteDivStart(cssClass As String)
      m_body.AppendLine("<div class=""" & Enc(cssClass) & """>")
    End Sub
    Public Sub WriteDivStart(cssClass0 As String, cssClass1 As String)
      m_body.AppendLine("<div class=""" & Enc(cssClass0) & " " & Enc(cssClass1) & """>")
    End Sub
    Public Sub WriteDivEnd()
      m_body.AppendLine("</div>")
    End Sub
    Public Sub WriteText(text As String, cssClass As String)
      m_body.AppendLine("<span class=""" & Enc(cssClass) & """>" & Enc(text) & "</span>")
    End Sub
    ''' <summary>A band of the given height blending colour0 (left) into colour1 (right), with a vertical margin.</summary>
    Public Sub WriteHorizontalGradient(colour0 As Color, colour1 As Color, height As Integer, margin As Integer)
      m_body.AppendLine(String.Format("<div style=""height: {0}px; margin: {1}px 0; background: {2}; background: linear-gradient(to right, {2}, {3});""></div>", height, margin, Css(colour0), Css(colour1)))
    End Sub
    Public Sub WriteLink(url As String, text As String)
      m_body.AppendLine("<a href=""" & Enc(url) & """>" & Enc(text) & "</a>")
    End Sub

    Public Function ComposeHTMLDocument(css As String) As String
      Return "<!DOCTYPE html>" & vbLf & "<html>" & vbLf & "<head>" & vbLf & "<meta charset=""utf-8"">" & vbLf &
             "<title>" & Enc(Title) & "</title>" & vbLf & "<style>" & vbLf & css & vbLf & "</style>" & vbLf & "</head>" & vbLf &
             "<body>" & vbLf & m_body.ToString() & "</body>" & vbLf & "</html>" & vbLf
    End Function
  End Class

End Namespace
