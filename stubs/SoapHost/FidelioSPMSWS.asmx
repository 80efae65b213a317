<%@ WebService Language="C#" Class="SoapHost.FidelioSPMSWS, SoapHost" %>
