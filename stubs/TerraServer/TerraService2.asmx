<%@ WebService Class="TerraServer.TerraService2, TerraServer" %>
