<%@ WebService Language="C#" Class="GaldaVex.WebServices.MB_WS" %>
