<%@ WebService Language="C#" Class="VgeLicencia" %>
