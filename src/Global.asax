<%@ Application Codebehind="Global.asax.vb" Inherits="ProyectoActividad6VB.Global_asax" Language="VB" %>
