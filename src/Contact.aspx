<%@ Page Title="Contact" Language="vb" MasterPageFile="~/Site.Master" AutoEventWireup="false" CodeBehind="Contact.aspx.vb" Inherits="ProyectoActividad6VB.Contact" %>
<asp:Content ContentPlaceHolderID="MainContent" runat="server">
    <h2>Contacto.</h2>
    <p>Escríbanos para dudas sobre el registro de directivos.</p>
</asp:Content>
