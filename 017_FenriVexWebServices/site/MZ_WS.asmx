<%@ WebService Language="C#" Class="FenriVex.WebServices.MZ_WS" %>
