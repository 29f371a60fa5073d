<%@ Application Language="VB" Inherits="ZenmeVo.Global_asax" %>
