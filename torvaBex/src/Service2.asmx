<%@ WebService Language="VB" CodeBehind="Service2.asmx.vb" Class="torvaBex.Service1" %>
