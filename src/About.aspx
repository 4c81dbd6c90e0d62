<%@ Page Title="About" Language="vb" MasterPageFile="~/Site.Master" AutoEventWireup="false" CodeBehind="About.aspx.vb" Inherits="ProyectoActividad6VB.About" %>
<asp:Content ContentPlaceHolderID="MainContent" runat="server">
    <h2>Acerca de.</h2>
    <p>Actividad 6: aplicación Web Forms en Visual Basic.</p>
</asp:Content>
