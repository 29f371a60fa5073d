<%@ WebService Language="VB" Class="ZenmeVo.WebOrderMaint" %>
