Imports Microsoft.VisualBasic.FileIO
''' <summary>
''' Master page that shows a "return" link only on a first, non-callback load whose request marks
''' the page as locked and names a CNC.
''' </summary>
Public Class FWDncClientMaster
    Inherits System.Web.UI.MasterPage

    Protected WithEvents head As Global.System.Web.UI.WebControls.ContentPlaceHolder
    Protected WithEvents form1 As Global.System.Web.UI.HtmlControls.HtmlForm
    Protected WithEvents ContentPlaceHolderTitle As Global.System.Web.UI.WebControls.ContentPlaceHolder
    Protected WithEvents ContentPlaceHolderBody As Global.System.Web.UI.WebControls.ContentPlaceHolder
    Protected WithEvents linkReturnToMon As Global.System.Web.UI.WebControls.HyperLink

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Everything below runs only on the initial load, so postbacks and callbacks leave the
        ' link as it is.
        If (Page.IsCallback = False) And (Page.IsPostBack = False) Then
            Try
                ' The link is hidden first so that each early Return below leaves it hidden.
                ' LOCKED only has to contain TRUE after ToUpper, so "locked=true" passes, and CNC
                ' must be present and not blank.
                linkReturnToMon.Visible = False
                If Request.Params("LOCKED") Is Nothing Then
                    Return
                End If
                If Not Request.Params("LOCKED").ToUpper.Contains("TRUE") Then
                    Return
                End If
                If Request.Params("CNC") Is Nothing Then
                    Return
                End If
                Dim cncName As String = Request.Params("CNC")
                If cncName.Trim = "" Then
                    Return
                End If
                linkReturnToMon.Visible = True

                Dim strReturnUrl As String = ""
                Try
                    ' Request.Params also searches form fields, cookies and server variables, and
                    ' a RETURN value found there takes priority over the session value.
                    If Not Request.Params("RETURN") Is Nothing Then
                        strReturnUrl = Request.Params("RETURN")
                    ElseIf (Not Session("RETURN") Is Nothing) Then
                        strReturnUrl = Session("RETURN").ToString.Trim
                    End If
                Catch ex As Exception

                End Try
                ' A supplied return URL is used only if it is non-empty and IsAllowedReturnUrl
                ' accepts it. Otherwise the link is built from the configured template.
                Dim tmpSetToRedirect As Boolean = False
                If Not ((strReturnUrl Is Nothing) OrElse (strReturnUrl.Length <= 0)) Then
                    tmpSetToRedirect = IsAllowedReturnUrl(strReturnUrl)
                End If
                If tmpSetToRedirect Then
                    linkReturnToMon.NavigateUrl = strReturnUrl
                Else
                    Dim strhostAddress As String = Request.Url.ToString.Trim
                    While strhostAddress.Contains("//")
                        strhostAddress = strhostAddress.Substring(1)
                    End While
                    strhostAddress = strhostAddress.Substring(1)
                    While (strhostAddress.Contains("/") Or strhostAddress.Contains(":"))
                        strhostAddress = strhostAddress.Substring(0, strhostAddress.Length - 1)
                    End While
                    ' The literal "localhost" in the configured URL becomes the host serving this
                    ' request, and %cncname% receives the URL-encoded CNC name.
                    linkReturnToMon.NavigateUrl = My.Settings.Return_URL.Replace("localhost", strhostAddress).Replace("%cncname%", System.Web.HttpUtility.UrlEncode(cncName))
                End If

            Catch ex As Exception

            End Try
        End If
    End Sub

    ''' <summary>
    ''' Accepts relative URLs and absolute http or https URLs. Any control character, such as CR or
    ''' LF, rejects the string before parsing.
    ''' </summary>
    Private Shared Function IsAllowedReturnUrl(ByVal url As String) As Boolean
        For Each ch As Char In url
            If Char.IsControl(ch) Then
                Return False
            End If
        Next
        Dim parsed As Uri = Nothing
        If Not Uri.TryCreate(url.Trim, UriKind.RelativeOrAbsolute, parsed) Then
            Return False
        End If
        ' A site path (one leading slash) is relative, though Mono reads it as a file:// URI.
        If Not parsed.IsAbsoluteUri OrElse url.Trim Like "/[!/\]*" Then
            Return True
        End If
        ' Absolute URLs with any other scheme, such as ftp or javascript, return False.
        Return parsed.Scheme = Uri.UriSchemeHttp OrElse parsed.Scheme = Uri.UriSchemeHttps
    End Function

End Class
