Imports DotNetNuke.Services.Search
Imports DotNetNuke.Services.Exceptions
Imports DotNetNuke.Common
Imports DotNetNuke.Common.Utilities
Imports DotNetNuke.Data
Imports DotNetNuke.Services.Cache
Imports DotNetNuke.Services.Localization

Namespace Components

    ''' <summary>
    ''' Declares no members, so it adds nothing beyond Object.
    ''' </summary>
    Public Class FeatureController

    End Class

End Namespace
