<%@ WebService Language="VB" CodeBehind="Service1.asmx.vb" Class="MemberWebSvc.Service1" %>
