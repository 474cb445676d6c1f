<%@ WebService Language="C#" Class="SipayPlusAccess" %>
