<%@ Control Language="C#" AutoEventWireup="false" Inherits="Web_Client.UC1" %>
<fieldset>
    <legend><asp:Label ID="lblGroupName" runat="server" /></legend>
    <asp:PlaceHolder ID="PlaceHolder1" runat="server" />
</fieldset>
