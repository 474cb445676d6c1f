<%@ WebService Language="C#" Class="FENVOBEX.ERSWSExternalClientServiceImplService" %>
