<%@ Control Language="vb" AutoEventWireup="false" Inherits="DotNetNuke.UI.UserControls.TextEditor" %>
<%-- Host example: the host's (DotNetNuke's) text editor, from the stand-in library. --%>
