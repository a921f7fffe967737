<%@ Application Inherits="wd02m.Global" %>
