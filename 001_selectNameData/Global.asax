<%@ Application Inherits="selectNameData.Global" %>
