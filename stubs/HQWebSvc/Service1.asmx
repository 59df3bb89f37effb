<%@ WebService Language="VB" CodeBehind="Service1.asmx.vb" Class="HQWebSvc.Service1" %>
