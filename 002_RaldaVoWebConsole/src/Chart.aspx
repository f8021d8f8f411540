<%@ Page Language="C#" AutoEventWireup="false" Inherits="RaldaVo_Web_Console.Chart" %>
