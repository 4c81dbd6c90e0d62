<%@ Page Title="Home" Language="vb" MasterPageFile="~/Site.Master" AutoEventWireup="false" CodeBehind="Default.aspx.vb" Inherits="ProyectoActividad6VB._Default" %>
<asp:Content ContentPlaceHolderID="MainContent" runat="server">
    <h2>Registro de directivos.</h2>
    <p>Registra a los directivos con su estado, municipio y localidad.</p>
</asp:Content>
