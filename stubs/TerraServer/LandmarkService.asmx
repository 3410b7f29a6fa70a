<%-- Stand-in for the Landmark web service: see LandmarkService.vb. --%>
<%@ WebService Class="TerraServer.LandmarkService, TerraServer" %>
