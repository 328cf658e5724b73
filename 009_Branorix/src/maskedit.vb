' Renders a TextBox as a masked-input field with four extra attribute groups: a monospace style
' with a background image URL built from the mask, a tooltip explaining the placeholder
' characters, and key and focus handlers that pass the raw mask to client-side functions. Those
' functions come from an external script that CreateChildControls registers on the page. The mask,
' font and size fields feed every rendered attribute.
Imports System
Imports System.Text
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls

Public Class MaskEdit
    Inherits TextBox

    Private _font As String
    Private _mask As String
    Private _fontsize As Integer

    Public Sub New()
        ' Defaults are Courier New at 10 pt and an empty mask; an empty mask yields an empty mask
        ' query value and a tooltip of just "Mask: " plus the legend.
        _font = "Courier New"
        _mask = ""
        _fontsize = 10
    End Sub

    Public Property Mask() As String
        Get
            Return _mask
        End Get
        Set(ByVal Value As String)
            _mask = Value
        End Set
    End Property

    Public Property FontSize() As Integer
        Get
            Return _fontsize
        End Get
        Set(ByVal Value As Integer)
            _fontsize = Value
        End Set
    End Property

    Protected Overrides Sub AddAttributesToRender(ByVal writer As HtmlTextWriter)
        Dim tip As String
        Dim maskstr As String
        Dim str As String
        Dim NewLine As String
        MyBase.AddAttributesToRender(writer)

        ' convert mask to a string for the background image
        maskstr = _mask
        ' Each placeholder character becomes an underscore so the image shows blanks where input
        ' goes, e.g. mask "(nnn) nnn" becomes "(___) ___" before URL-encoding.
        maskstr = maskstr.Replace("a", "_")
        maskstr = maskstr.Replace("A", "_")
        maskstr = maskstr.Replace("l", "_")
        maskstr = maskstr.Replace("L", "_")
        maskstr = maskstr.Replace("n", "_")
        maskstr = maskstr.Replace("?", "_")
        maskstr = Context.Server.UrlEncode(maskstr)

        ' add the background image
        str = "font-family:" & _font & _
        ";font-size:" & _fontsize & "pt" & _
        ";background-image:url(""mask-image.aspx?mask=" & maskstr & _
        "&font=" & Context.Server.UrlEncode(_font) & _
        "&size=" & _fontsize.ToString & _
        "&cols=" & Columns.ToString & """)"
        ' The font, size and Columns values are sent as query values to mask-image.aspx.
        writer.AddAttribute(HtmlTextWriterAttribute.Style, str)

        ' add a tooltip
        NewLine = vbCrLf
        tip = Mask
        ' Brackets mark each placeholder in the tooltip while literal mask characters stay bare,
        ' e.g. "nn-nn" becomes "[n][n]-[n][n]".
        tip = tip.Replace("a", "[a]")
        tip = tip.Replace("A", "[A]")
        tip = tip.Replace("l", "[l]")
        tip = tip.Replace("L", "[L]")
        tip = tip.Replace("n", "[n]")
        tip = tip.Replace("?", "[?]")
        tip = ("Mask: " & tip & NewLine & _
        " where:" & NewLine & _
        "[a] = any alphanumeric character" & NewLine & _
        "[A] = an uppercase alphanumeric character" & NewLine & _
        "[l] = any letter character (A-Z, a-z)" & NewLine & _
        "[L] = an uppercase letter character (A-Z)" & NewLine & _
        "[n] = any numeric character (0-9)" & NewLine & _
        "[?] = any character")
        writer.AddAttribute(HtmlTextWriterAttribute.Title, tip)

        ' add script
        str = "(event, this, '" & _mask & "')"
        ' Every handler receives the event, the element and the unencoded mask wrapped in single
        ' quotes.
        writer.AddAttribute("onkeydown", "return doKeyDown" & str)
        writer.AddAttribute("onkeypress", "return doKeyPress" & str)
        writer.AddAttribute("onkeyup", "return doKeyUp" & str)
        writer.AddAttribute("onfocus", "return doFocus" & str)
    End Sub

    Protected Overrides Sub CreateChildControls()
        ' register script
        If Not Page.IsClientScriptBlockRegistered("BranorixMaskEdit") Then
            Dim scriptPath As String
            scriptPath = "/aspnet_client/custom/"
            Page.RegisterClientScriptBlock("BranorixMaskEdit", _
            "<script language='javascript' src='" _
            & scriptPath & "maskedit.js'></script>")
        End If
    End Sub
End Class
