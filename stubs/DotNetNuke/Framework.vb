' Stand-in for the host's (DotNetNuke's) framework: its scripts, provider configuration and
' the creation of the configured provider.
Imports System.Collections.Specialized
Imports System.Configuration
Imports System.Xml

Namespace Framework

    Public Class jQuery

        ''' <summary>Asks the current page to include jQuery, jQuery UI and the host's plugins.</summary>
        Public Shared Sub RequestDnnPluginsRegistration()
            Dim page As Page = TryCast(HttpContext.Current.Handler, Page)
            For Each script As String In {"jquery.js", "jquery-ui.js", "dnn.jquery.js"}
                page.ClientScript.RegisterClientScriptInclude(GetType(jQuery), script, page.ResolveUrl("~/js/" & script))
            Next
        End Sub

    End Class

    Public Class Reflection

        ''' <summary>Creates objectNamespace + "." + the default provider's name from the loaded assemblies.</summary>
        Public Shared Function CreateObject(ByVal ObjectProviderType As String, ByVal ObjectNamespace As String, ByVal ObjectAssemblyName As String) As Object
            ' ObjectAssemblyName is ignored: only assemblies already loaded are searched for the
            ' type, where DotNetNuke loads it by that assembly name, so a provider in an assembly
            ' not yet loaded gives TypeLoadException here.
            Dim typeName As String = ObjectNamespace & "." & Providers.ProviderConfiguration.GetProviderConfiguration(ObjectProviderType).DefaultProvider
            For Each loaded As System.Reflection.Assembly In AppDomain.CurrentDomain.GetAssemblies()
                Dim found As Type = loaded.GetType(typeName, False)
                If found IsNot Nothing Then Return Activator.CreateInstance(found)
            Next
            Throw New TypeLoadException("No loaded assembly holds " & typeName)
        End Function

    End Class

End Namespace

Namespace Framework.Providers

    Public Class Provider

        Public Sub New(ByVal attributes As NameValueCollection)
            Me.Attributes = attributes
        End Sub

        Public ReadOnly Property Attributes As NameValueCollection

    End Class

    ''' <summary>The dotnetnuke/&lt;type&gt; section of the config file.</summary>
    Public Class ProviderConfiguration

        Public Property DefaultProvider As String
        Public ReadOnly Property Providers As New Hashtable

        Public Shared Function GetProviderConfiguration(ByVal strProvider As String) As ProviderConfiguration
            Return CType(ConfigurationManager.GetSection("dotnetnuke/" & strProvider), ProviderConfiguration)
        End Function

    End Class

    ''' <summary>Reads a section: defaultProvider, and providers/add with their attributes.</summary>
    Public Class ProviderConfigurationHandler
        Implements IConfigurationSectionHandler

        Public Function Create(ByVal parent As Object, ByVal context As Object, ByVal section As XmlNode) As Object Implements IConfigurationSectionHandler.Create
            Dim configuration As New ProviderConfiguration With {.DefaultProvider = section.Attributes("defaultProvider").Value}
            For Each add As XmlNode In section.SelectNodes("providers/add")
                Dim attributes As New NameValueCollection
                For Each attribute As XmlAttribute In add.Attributes
                    attributes(attribute.Name) = attribute.Value
                Next
                configuration.Providers(attributes("name")) = New Provider(attributes)
            Next
            Return configuration
        End Function

    End Class

End Namespace
