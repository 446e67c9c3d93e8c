<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="Settings.ascx.vb" Inherits="Welnovel.DNN.Modules.DMX.FlexList.Settings" %>
<%@ Register TagPrefix="dnn" Namespace="DotNetNuke.UI.UserControls" Assembly="DotNetNuke" %>
<%@ Register TagPrefix="dmx" Namespace="Welnovel.DNN.Modules.DMX.Controls" Assembly="Welnovel.DNN.Modules.DMX" %>
<%@ Register TagPrefix="dmx" Namespace="Welnovel.DNN.Modules.DMX.FlexList" Assembly="WelnovelDNNModulesDMXFlexList" %>
<div><dnn:LabelControl ID="plRootColl" runat="server" ControlName="FileSelect" Text="Root folder" /> <dmx:FileDropDownSelect ID="FileSelect" runat="server" /></div>
<div><dnn:LabelControl ID="plCategories" runat="server" ControlName="ctlCategories" Text="Categories" /> <dmx:CategoriesSelect ID="ctlCategories" runat="server" /></div>
<div><dnn:LabelControl ID="plInclusive" runat="server" ControlName="chkInclusive" Text="Any of the categories (else all)" /> <asp:CheckBox ID="chkInclusive" runat="server" /></div>
<div><dnn:LabelControl ID="plShowAllFolders" runat="server" ControlName="chkShowAllFolders" Text="Show empty folders" /> <asp:CheckBox ID="chkShowAllFolders" runat="server" /></div>
<div><dnn:LabelControl ID="plSort" runat="server" ControlName="txtSort" Text="Sort" /> <asp:TextBox ID="txtSort" runat="server" /></div>
<div><dnn:LabelControl ID="plControlToLoad" runat="server" ControlName="ddControlToLoad" Text="Template" /> <asp:DropDownList ID="ddControlToLoad" runat="server" DataTextField="Name" /></div>
