<%@ WebService Language="C#" Class="SoapHost.VendorEPOSWS, SoapHost" %>
