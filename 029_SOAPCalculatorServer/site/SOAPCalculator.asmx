<%@ WebService Language="C#" Class="SOAPCalculatorServer.SOAPCalculator" %>
