<%-- Stand-in for the UPS rating service; the code is UPS.Rate in bin/UPS.dll. --%>
<%@ WebHandler Language="VB" Class="UPS.Rate" %>
