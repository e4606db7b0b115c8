<%@ Application Language="C#" Inherits="GaldaVex.WebPages.Global" %>
