<%@ Page Language="C#" AutoEventWireup="false" MasterPageFile="~/FWDncClientMaster.Master" Inherits="Web_Client._Default" %>
<asp:Content ContentPlaceHolderID="ContentPlaceHolderTitle" runat="server">DNC machines</asp:Content>
<asp:Content ContentPlaceHolderID="ContentPlaceHolderBody" runat="server">
    <asp:Label ID="lblMessage" runat="server" />
    <asp:PlaceHolder ID="phGroups" runat="server" />
</asp:Content>
