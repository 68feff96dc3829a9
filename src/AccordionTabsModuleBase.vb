' Gives the module's controls a shared base class that inherits DotNetNuke's PortalModuleBase and
' adds only a parameterless constructor.
Imports System.Web
Imports DotNetNuke
Imports DotNetNuke.Common
Imports DotNetNuke.Services
Imports DotNetNuke.Services.Localization
Imports DotNetNuke.Common.Utilities

Public Class AccordionTabsModuleBase
    Inherits DotNetNuke.Entities.Modules.PortalModuleBase

    Public Sub New()
        MyBase.New()
    End Sub

End Class
