<%@ Application Language="C#" Inherits="TalveNix.WebPages.Global" %>
