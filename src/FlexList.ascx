<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="FlexList.ascx.vb" Inherits="Welnovel.DNN.Modules.DMX.FlexList.FlexList" %>
<%@ Register TagPrefix="ComponentArt" Namespace="ComponentArt.Web.UI" Assembly="ComponentArt.Web.UI" %>
<ComponentArt:TreeView ID="tvDocuments" runat="server" />
