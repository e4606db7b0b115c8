<%@ Application Language="C#" Inherits="GaldaVex.WebServices.Global" %>
