<%@ WebService Class="TerraServer.LandmarkService, TerraServer" %>
