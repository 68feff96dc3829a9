' Stand-in for the host's (DotNetNuke's) module classes: the placement context, settings and
' actions that the module's controls use. The host example (stubs/site) fills the context.
Imports DotNetNuke.Entities.Modules.Actions

Namespace Entities.Modules

    Public Class PortalModuleBase
        Inherits UserControl

        Private _settings As Hashtable
        Private _lastActionId As Integer

        Public Property TabId As Integer
        Public Property TabModuleId As Integer

        ''' <summary>This placement's stored settings, read once per control; what the control adds is not stored.</summary>
        Public ReadOnly Property Settings As Hashtable
            Get
                ' Only this placement's settings are read, as a copy taken once from
                ' ModuleController's store; DotNetNuke also merges in the settings of the module
                ' itself.
                If _settings Is Nothing Then _settings = ModuleController.GetTabModuleSettings(TabModuleId)
                Return _settings
            End Get
        End Property

        Public ReadOnly Property LocalResourceFile As String
            Get
                Return TemplateSourceDirectory & "/App_LocalResources/" & IO.Path.GetFileName(AppRelativeVirtualPath)
            End Get
        End Property

        Public Function EditUrl() As String
            Return Common.HostUrl(TabId, TabModuleId.ToString(), "Edit")
        End Function

        Public Function GetNextActionID() As Integer
            _lastActionId += 1
            Return _lastActionId
        End Function

    End Class

    Public Class ModuleSettingsBase
        Inherits PortalModuleBase

        Public Overridable Sub UpdateSettings()
        End Sub

    End Class

    Public Interface IActionable
        ReadOnly Property ModuleActions As ModuleActionCollection
    End Interface

    ''' <summary>Keeps the placements' settings in the host process, as the host keeps them in its store.</summary>
    Public Class ModuleController

        ''' <summary>
        ''' Settings live only in this process's memory and are lost when it ends, where DotNetNuke
        ''' keeps them in its database.
        ''' </summary>
        Private Shared ReadOnly Store As New Dictionary(Of Integer, Hashtable)

        Public Sub UpdateTabModuleSetting(ByVal tabModuleId As Integer, ByVal settingName As String, ByVal settingValue As String)
            SyncLock Store
                If Not Store.ContainsKey(tabModuleId) Then Store(tabModuleId) = New Hashtable
                Store(tabModuleId)(settingName) = settingValue
            End SyncLock
        End Sub

        Friend Shared Function GetTabModuleSettings(ByVal tabModuleId As Integer) As Hashtable
            SyncLock Store
                Return If(Store.ContainsKey(tabModuleId), New Hashtable(Store(tabModuleId)), New Hashtable)
            End SyncLock
        End Function

    End Class

End Namespace

Namespace Entities.Modules.Actions

    Public Class ModuleActionType
        Public Const AddContent As String = "AddContent.Action"
    End Class

    Public Class ModuleAction
        Public Property ID As Integer
        Public Property Title As String
        Public Property CommandName As String
        Public Property Url As String
    End Class

    Public Class ModuleActionCollection
        Inherits List(Of ModuleAction)

        Public Overloads Function Add(ByVal ID As Integer, ByVal Title As String, ByVal CmdName As String, ByVal CmdArg As String, ByVal Icon As String, ByVal Url As String, ByVal UseActionEvent As Boolean, ByVal Secure As Security.SecurityAccessLevel, ByVal Visible As Boolean, ByVal NewWindow As Boolean) As ModuleAction
            Dim action As New ModuleAction With {.ID = ID, .Title = Title, .CommandName = CmdName, .Url = Url}
            Add(action)
            Return action
        End Function

    End Class

End Namespace

Namespace Security

    Public Enum SecurityAccessLevel
        View = 0
        Edit = 1
    End Enum

End Namespace
