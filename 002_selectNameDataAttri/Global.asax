<%@ Application Inherits="selectNameData_Attri.Global" %>
