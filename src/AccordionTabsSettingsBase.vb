' Supplies a settings base class over DotNetNuke's ModuleSettingsBase that adds only a
' constructor.
Imports System.Web
Imports DotNetNuke.Common

Public Class AccordionTabsSettingsBase
    Inherits DotNetNuke.Entities.Modules.ModuleSettingsBase

    Public Sub New()
        MyBase.New()
    End Sub

End Class
