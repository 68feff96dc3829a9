' Maps the module's tab and display style operations onto stored procedures, which it runs through
' the Application Blocks SqlHelper. The constructor reads the connection string, owner and
' qualifier once from the default data provider's configuration. Each call then builds its
' procedure name from NamePrefix plus a fixed suffix. Reads return an open IDataReader, or Nothing
' if any exception occurs, so callers must test for Nothing. Writes return no value and pass every
' exception on.
Imports System
Imports System.Data

Imports Microsoft.ApplicationBlocks.Data

Imports DotNetNuke.Common.Utilities
Imports DotNetNuke.Framework.Providers

Namespace Data

  Public Class SqlDataProvider
    Inherits DataProvider

#Region " Private Members "

    Private Const ProviderType As String = "data"
    Private Const ModuleQualifier As String = "AccordionTabs_"

    ''' <summary>
    ''' This runs as a field initializer, so the provider configuration is loaded before the
    ''' constructor body reads from it.
    ''' </summary>
    Private _providerConfiguration As ProviderConfiguration = ProviderConfiguration.GetProviderConfiguration(ProviderType)
    Private _connectionString As String
    Private _providerPath As String
    Private _objectQualifier As String
    Private _databaseOwner As String

#End Region

#Region " Constructors "

    Public Sub New()

      ' Read the configuration specific information for this provider
      Dim objProvider As Provider = CType(_providerConfiguration.Providers(_providerConfiguration.DefaultProvider), Provider)

      ' Read the attributes for this provider
      _connectionString = Config.GetConnectionString()
      ' A connection string from Config takes precedence, and the provider's connectionString
      ' attribute is used only when that one is empty.
      If _connectionString = "" Then
        _connectionString = objProvider.Attributes("connectionString")
      End If

      _providerPath = objProvider.Attributes("providerPath")

      _objectQualifier = objProvider.Attributes("objectQualifier")
      ' The qualifier is normalized so it can be joined directly: "dnn" becomes "dnn_", "dnn_"
      ' stays as it is, and an empty value stays empty so no stray underscore is added.
      If _objectQualifier <> "" And Not _objectQualifier.EndsWith("_") Then
        _objectQualifier = _objectQualifier + "_"
      End If

      _databaseOwner = objProvider.Attributes("databaseOwner")
      ' The owner follows the same rule with a dot: "dbo" becomes "dbo.", which yields names such
      ' as dbo.dnn_AccordionTabs_GetTabs.
      If _databaseOwner <> "" And Not _databaseOwner.EndsWith(".") Then
        _databaseOwner = _databaseOwner + "."
      End If

    End Sub

#End Region

#Region " Properties "

    Public ReadOnly Property ConnectionString() As String
      Get
        Return _connectionString
      End Get
    End Property

    Public ReadOnly Property ProviderPath() As String
      Get
        Return _providerPath
      End Get
    End Property

    Public ReadOnly Property ObjectQualifier() As String
      Get
        Return _objectQualifier
      End Get
    End Property

    Public ReadOnly Property DatabaseOwner() As String
      Get
        Return _databaseOwner
      End Get
    End Property

#End Region

#Region " Private Methods "

    Private Function GetNull(ByVal Field As Object) As Object

      Return Null.GetNull(Field, DBNull.Value)

    End Function

    ''' <summary>
    ''' Every procedure name starts with this prefix. With owner "dbo." and qualifier "dnn_" it
    ''' gives "dbo.dnn_AccordionTabs_", and with both empty it gives just "AccordionTabs_".
    ''' </summary>
    Private ReadOnly Property NamePrefix() As String
      Get
        Return DatabaseOwner & ObjectQualifier & ModuleQualifier
      End Get
    End Property

#End Region

#Region " Implementation "

    Public Overrides Function GetTabs(ByVal ModuleID As Integer) As IDataReader
      Try
        ' SqlHelper matches the values to the procedure's parameters by position, so the argument
        ' order here must follow the procedure's declared order. The caller receives the open
        ' reader and should close it.
        Return SqlHelper.ExecuteReader(ConnectionString, NamePrefix & "GetTabs", ModuleID)
      Catch ex As Exception
        'fail gracefully
        Return Nothing
      End Try
    End Function

    Public Overrides Function GetTabsReverse(ByVal ModuleID As Integer) As IDataReader
      Try
        Return SqlHelper.ExecuteReader(ConnectionString, NamePrefix & "GetTabsReverse", ModuleID)
      Catch ex As Exception
        'fail gracefully
        Return Nothing
      End Try
    End Function

    ''' <summary>
    ''' ModuleID goes ahead of ItemID, and the procedure's parameters must follow that same order.
    ''' </summary>
    Public Overrides Function GetSingleTab(ByVal ModuleID As Integer, ByVal ItemID As Integer) As IDataReader
      Try
        Return SqlHelper.ExecuteReader(ConnectionString, NamePrefix & "GetSingleTab", ModuleID, ItemID)
      Catch ex As Exception
        'fail gracefully
        Return Nothing
      End Try
    End Function

    Public Overrides Sub ModifyTab(ByVal ModuleID As Integer, ByVal ItemID As Integer, ByVal TitleOfTab As String, ByVal ContentsOfTab As String, ByVal IsVisible As Boolean, ByVal SortOrder As Integer)
      Try
        ' Any exception is passed on to the caller, so a failed write is not taken for a saved one.
        ' The other writes below behave the same way.
        SqlHelper.ExecuteNonQuery(ConnectionString, NamePrefix & "ModifyTab", ModuleID, ItemID, TitleOfTab, ContentsOfTab, IsVisible, SortOrder)
      Catch ex As Exception
        ' Throw without an argument keeps the original stack trace, unlike Throw ex.
        Throw
      End Try
    End Sub

    Public Overrides Sub ModifyTabSortOrder(ByVal ModuleID As Integer, ByVal ItemID As Integer, ByVal SortOrder As Integer)
      Try
        SqlHelper.ExecuteNonQuery(ConnectionString, NamePrefix & "ModifyTabSortOrder", ModuleID, ItemID, SortOrder)
      Catch ex As Exception
        Throw
      End Try
    End Sub

    ''' <summary>
    ''' Unlike ModifyTab, no ItemID is passed, so the title and the later values each sit one
    ''' position earlier in the parameter list.
    ''' </summary>
    Public Overrides Sub InsertTab(ByVal ModuleID As Integer, ByVal TitleOfTab As String, ByVal ContentsOfTab As String, ByVal IsVisible As Boolean, ByVal SortOrder As Integer)
      Try
        SqlHelper.ExecuteNonQuery(ConnectionString, NamePrefix & "InsertTab", ModuleID, TitleOfTab, ContentsOfTab, IsVisible, SortOrder)
      Catch ex As Exception
        Throw
      End Try
    End Sub

    Public Overrides Sub DeleteTab(ByVal ModuleID As Integer, ByVal ItemID As Integer)
      Try
        SqlHelper.ExecuteNonQuery(ConnectionString, NamePrefix & "DeleteTab", ModuleID, ItemID)
      Catch ex As Exception
        Throw
      End Try
    End Sub

    ''' <summary>
    ''' Only ModuleID is sent, so the procedure acts on the module as a whole rather than on a
    ''' single ItemID.
    ''' </summary>
    Public Overrides Sub DeleteAllTabs(ByVal ModuleID As Integer)
      Try
        SqlHelper.ExecuteNonQuery(ConnectionString, NamePrefix & "DeleteAllTabs", ModuleID)
      Catch ex As Exception
        Throw
      End Try
    End Sub

    ''' <summary>
    ''' As with GetTabs, a failed query yields Nothing rather than an exception, so callers must
    ''' test for Nothing before reading.
    ''' </summary>
    Public Overrides Function GetDisplayStyles(ByVal ModuleID As Integer) As IDataReader
      Try
        Return SqlHelper.ExecuteReader(ConnectionString, NamePrefix & "GetDisplayStyles", ModuleID)
      Catch ex As Exception
        'fail gracefully
        Return Nothing
      End Try
    End Function

    Public Overrides Function GetDisplayStyle(ByVal ModuleID As Integer, ByVal DisplayStyleID As Integer) As IDataReader
      Try
        Return SqlHelper.ExecuteReader(ConnectionString, NamePrefix & "GetDisplayStyle", ModuleID, DisplayStyleID)
      Catch ex As Exception
        'fail gracefully
        Return Nothing
      End Try
    End Function

    Public Overrides Sub AddDisplayStyle(ByVal ModuleID As Integer, ByVal DisplayStyle As String, ByVal DisplayStyleNotes As String)
      Try
        ' The procedure is named InsertDisplayStyle, not after AddDisplayStyle, so a database
        ' search by the method name will not find it.
        SqlHelper.ExecuteNonQuery(ConnectionString, NamePrefix & "InsertDisplayStyle", ModuleID, DisplayStyle, DisplayStyleNotes)
      Catch ex As Exception
        Throw
      End Try
    End Sub

    Public Overrides Sub ModifyDisplayStyle(ByVal ModuleID As Integer, ByVal DisplayStyleID As Integer, ByVal DisplayStyle As String, ByVal DisplayStyleNotes As String)
      Try
        ' Likewise, this calls UpdateDisplayStyle rather than a procedure named after
        ' ModifyDisplayStyle.
        SqlHelper.ExecuteNonQuery(ConnectionString, NamePrefix & "UpdateDisplayStyle", ModuleID, DisplayStyleID, DisplayStyle, DisplayStyleNotes)
      Catch ex As Exception
        Throw
      End Try
    End Sub

    Public Overrides Sub DeleteDisplayStyle(ByVal ModuleID As Integer, ByVal DisplayStyleID As Integer)
      Try
        SqlHelper.ExecuteNonQuery(ConnectionString, NamePrefix & "DeleteDisplayStyle", ModuleID, DisplayStyleID)
      Catch ex As Exception
        Throw
      End Try
    End Sub

    Public Overrides Sub DeleteAllDisplayStyles(ByVal ModuleID As Integer)
      Try
        SqlHelper.ExecuteNonQuery(ConnectionString, NamePrefix & "DeleteAllDisplayStyles", ModuleID)
      Catch ex As Exception
        Throw
      End Try
    End Sub

#End Region

  End Class

End Namespace
