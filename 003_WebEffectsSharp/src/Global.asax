<%@ Application Inherits="WebEffectsSharp.Global" %>
