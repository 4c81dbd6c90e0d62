<%@ Page Title="Directivos" Language="vb" MasterPageFile="~/Site.Master" AutoEventWireup="false" CodeBehind="Directivos.aspx.vb" Inherits="ProyectoActividad6VB.Directivos" %>
<asp:Content ContentPlaceHolderID="MainContent" runat="server">
    <h2>Directivos</h2>
    <p>Nómina <asp:TextBox ID="txt_no" runat="server" /></p>
    <p>Nombre <asp:TextBox ID="txt_nom" runat="server" /></p>
    <p>Apellido paterno <asp:TextBox ID="txt_ap" runat="server" /></p>
    <p>Apellido materno <asp:TextBox ID="txt_am" runat="server" /></p>
    <p>RFC <asp:TextBox ID="txt_rfc" runat="server" /></p>
    <p>CURP <asp:TextBox ID="txt_curp" runat="server" /></p>
    <p>Sexo <asp:TextBox ID="txt_sex" runat="server" /></p>
    <p>Estado <asp:DropDownList ID="ddl_estados" runat="server" AutoPostBack="true" DataSourceID="SqlDataSourceEstados" DataTextField="Nombre" DataValueField="clv_estado" /></p>
    <asp:SqlDataSource ID="SqlDataSourceEstados" runat="server" ConnectionString="<%$ ConnectionStrings:DefaultConnection %>"
        SelectCommand="SELECT [clv_estado], [Nombre] FROM [dbo].[Estados] ORDER BY [Nombre]" />
    <p>Municipio <asp:DropDownList ID="ddl_municipios" runat="server" AutoPostBack="true" DataSourceID="SqlDataSourceMunicipios" DataTextField="Nombre" DataValueField="clv_municipio" /></p>
    <asp:SqlDataSource ID="SqlDataSourceMunicipios" runat="server" ConnectionString="<%$ ConnectionStrings:DefaultConnection %>"
        SelectCommand="SELECT [clv_municipio], [Nombre] FROM [dbo].[Municipios] WHERE [clv_estado] = @clv_estado ORDER BY [Nombre]">
        <SelectParameters>
            <asp:ControlParameter Name="clv_estado" ControlID="ddl_estados" PropertyName="SelectedValue" />
        </SelectParameters>
    </asp:SqlDataSource>
    <p>Localidad <asp:DropDownList ID="ddl_localidades" runat="server" DataSourceID="SqlDataSourceLocalidades" DataTextField="Nombre" DataValueField="clv_localidad" /></p>
    <asp:SqlDataSource ID="SqlDataSourceLocalidades" runat="server" ConnectionString="<%$ ConnectionStrings:DefaultConnection %>"
        SelectCommand="SELECT [clv_localidad], [Nombre] FROM [dbo].[Localidades] WHERE [clv_estado] = @clv_estado AND [clv_municipio] = @clv_municipio ORDER BY [Nombre]">
        <SelectParameters>
            <asp:ControlParameter Name="clv_estado" ControlID="ddl_estados" PropertyName="SelectedValue" />
            <asp:ControlParameter Name="clv_municipio" ControlID="ddl_municipios" PropertyName="SelectedValue" />
        </SelectParameters>
    </asp:SqlDataSource>
    <p>
        <asp:Button ID="Bt_agregar" runat="server" Text="Agregar" />
        <asp:Button ID="Bt_modificar" runat="server" Text="Modificar" />
        <asp:Button ID="Bt_eliminar" runat="server" Text="Eliminar" />
    </p>
    <asp:GridView ID="GV_directivos" runat="server" AutoGenerateSelectButton="true" DataSourceID="SqlDataSourceDirectivosEdoMunLoc" />
    <asp:SqlDataSource ID="SqlDataSourceDirectivosEdoMunLoc" runat="server" ConnectionString="<%$ ConnectionStrings:DefaultConnection %>"
        SelectCommand="SELECT d.[Nomina], d.[Nombre], d.[APaterno], d.[AMaterno], d.[RFC], d.[CURP], d.[Sexo], e.[Nombre] AS [Estado], m.[Nombre] AS [Municipio], l.[Nombre] AS [Localidad]
            FROM [dbo].[Directivos] d LEFT JOIN [dbo].[Estados] e ON e.[clv_estado] = d.[clv_estado]
            LEFT JOIN [dbo].[Municipios] m ON m.[clv_estado] = d.[clv_estado] AND m.[clv_municipio] = d.[clv_municipio]
            LEFT JOIN [dbo].[Localidades] l ON l.[clv_estado] = d.[clv_estado] AND l.[clv_municipio] = d.[clv_municipio] AND l.[clv_localidad] = d.[clv_localidad]" />
</asp:Content>
