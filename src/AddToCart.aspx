<%@ Page Language="VB" AutoEventWireup="false" Inherits="ZenmeVo.AddToCart" %>
