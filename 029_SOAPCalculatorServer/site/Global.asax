<%@ Application Language="C#" Inherits="SOAPCalculatorServer.Global" %>
