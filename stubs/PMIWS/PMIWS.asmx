<%-- Stand-in for the ERP's PMIWS SOAP service; the code is PMIWS.PMIWS in bin/PMIWS.dll. --%>
<%@ WebService Language="VB" Class="PMIWS.PMIWS" %>
