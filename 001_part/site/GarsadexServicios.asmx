<%@ WebService Language="VB" Class="VgeServicios" %>
