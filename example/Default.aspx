<%@ Page Language="vb" AutoEventWireup="false" Inherits="DotNetNuke.Framework.DefaultPage" %>
<html><body><form runat="server"></form></body></html>
