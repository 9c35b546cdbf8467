<%@ Application Language="C#" Inherits="Web_Client.Global_asax" %>
