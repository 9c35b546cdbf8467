''' <summary>
''' The machine overview that UC1's buttons link to: one UC1 per group of the server's ports,
''' one button per machine, taken from the Connection that Global_asax keeps in Application("DNC").
''' </summary>
Partial Public Class _Default
    Inherits System.Web.UI.Page

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim dnc As EvdeVan.Connection = TryCast(Application("DNC"), EvdeVan.Connection)
        If dnc Is Nothing OrElse Not dnc.IsConnected Then
            lblMessage.Text = "Not connected to the DNC server."
            Return
        End If
        Dim groups As New Dictionary(Of String, UC1)
        For Each port As EvdeVan.PortFunctions In dnc.Ports
            Dim group As String = port.Config.GroupName
            If Not groups.ContainsKey(group) Then
                groups(group) = CType(LoadControl("~/UC1.ascx"), UC1)
                phGroups.Controls.Add(groups(group))
                groups(group).SetGroupName(group)
            End If
            groups(group).AddCnc(port.Name, group, port.Status)
        Next
    End Sub

End Class
