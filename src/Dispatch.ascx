<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="Dispatch.ascx.vb" Inherits="Welnovel.DNN.Modules.DMX.FlexList.Dispatch" %>
