Imports System.Web.UI.WebControls
''' <summary>
''' User control that shows a group label and one coloured link button for each CNC added to that
''' group.
''' </summary>
Public Class UC1
    Inherits System.Web.UI.UserControl

    Protected WithEvents lblGroupName As Global.System.Web.UI.WebControls.Label
    Protected WithEvents PlaceHolder1 As Global.System.Web.UI.WebControls.PlaceHolder

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

    End Sub

    ''' <summary>
    ''' Call this before AddCnc, because AddCnc compares each CNC's group against this label's text.
    ''' </summary>
    Public Sub SetGroupName(inGroupName As String)
        lblGroupName.Text = inGroupName
    End Sub
    ''' <summary>
    ''' Returns True only when inGroupName equals the label text and a link was added. False means
    ''' the CNC belongs to another group and nothing changed.
    ''' </summary>
    Public Function AddCnc(inCncName As String, inGroupName As String, inCncStatus As EvdeVan.PortFunctions.PortStatuses) As Boolean
        Dim addButton As Boolean = False
        If inGroupName = lblGroupName.Text Then

            addButton = True
            Dim tmpLink As HyperLink = New HyperLink

            ' Pumping and looping are blue, running states are green and disk changing is orange.
            ' Every other status, including values not listed here, falls to grey.
            If inCncStatus = EvdeVan.PortFunctions.PortStatuses.PumpingStatus Or inCncStatus = EvdeVan.PortFunctions.PortStatuses.LoopingStatus Then
                tmpLink.CssClass = "FWBlueButtonCnc"
            ElseIf inCncStatus = EvdeVan.PortFunctions.PortStatuses.OnlineStatus Or inCncStatus = EvdeVan.PortFunctions.PortStatuses.CuttingStatus Or inCncStatus = EvdeVan.PortFunctions.PortStatuses.ToolChangeStatus Or inCncStatus = EvdeVan.PortFunctions.PortStatuses.InitializeStatus Or inCncStatus = EvdeVan.PortFunctions.PortStatuses.PowerOnStatus Or inCncStatus = EvdeVan.PortFunctions.PortStatuses.StartOperationStatus Then
                tmpLink.CssClass = "FWGreenButtonCnc"
            ElseIf inCncStatus = EvdeVan.PortFunctions.PortStatuses.ChangingDisksStatus Then
                tmpLink.CssClass = "FWOrangeButtonCnc"
            Else
                tmpLink.CssClass = "FWGreyButtonCnc"
            End If
            ' The name is URL-encoded only in the query string, so "CNC 1" becomes "CNC+1" there
            ' while the visible text stays unchanged.
            tmpLink.NavigateUrl = "~/Default.aspx?CNC=" + System.Web.HttpUtility.UrlEncode(inCncName)
            tmpLink.Text = inCncName
            ' Nothing here clears PlaceHolder1, so each successful call adds one more button.
            PlaceHolder1.Controls.Add(tmpLink)
        End If
        Return addButton
    End Function

End Class
