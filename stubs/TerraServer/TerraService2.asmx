<%-- Stand-in for the TerraServer web service: see TerraService2.vb. --%>
<%@ WebService Class="TerraServer.TerraService2, TerraServer" %>
