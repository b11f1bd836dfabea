<%@ Application Inherits="ASPNET_Tut1.Global" %>
