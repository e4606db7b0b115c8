<%@ Application Language="C#" Inherits="TalveNix.WebPages.Mobile.Global" %>
