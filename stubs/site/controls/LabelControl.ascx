<%@ Control Language="vb" AutoEventWireup="false" Inherits="DotNetNuke.UI.UserControls.LabelControl" %>
<%-- Host example: the host's (DotNetNuke's) label control, from the stand-in library. --%>
