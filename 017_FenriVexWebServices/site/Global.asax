<%@ Application Language="C#" Inherits="FenriVex.WebServices.Global" %>
