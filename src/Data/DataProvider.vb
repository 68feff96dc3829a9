' Declares the abstract set of database operations for accordion tabs and display styles, each
' keyed by ModuleID, and holds one shared instance of the concrete provider. The shared
' constructor runs once, before the class is first used, and creates that instance through
' DotNetNuke's reflection helper. Instance then hands back that same object on each call. A
' subclass must implement every tab and style method.
Imports System.Data
Imports System.Web.HttpContext
Imports Microsoft.ApplicationBlocks.Data
Imports DotNetNuke.Common.Utilities
Imports DotNetNuke.Modules.AccordionTabs.Components

Namespace Data

Public MustInherit Class DataProvider

    ''' <summary>
    ''' Set once by the shared constructor and never reassigned, so every caller of Instance shares
    ''' this object.
    ''' </summary>
    Private Shared objProvider As DataProvider

#Region " Abstract methods "
#Region " Accordion Tab Related Methods "
    Public MustOverride Function GetTabs(ByVal ModuleID As Integer) As IDataReader
    Public MustOverride Function GetTabsReverse(ByVal ModuleID As Integer) As IDataReader
    Public MustOverride Function GetSingleTab(ByVal ModuleID As Integer, ByVal ItemID As Integer) As IDataReader
    Public MustOverride Sub ModifyTab(ByVal ModuleID As Integer, ByVal ItemID As Integer, ByVal TitleOfTab As String, ByVal ContentsOfTab As String, ByVal IsVisible As Boolean, ByVal SortOrder As Integer)
    Public MustOverride Sub ModifyTabSortOrder(ByVal ModuleID As Integer, ByVal ItemID As Integer, ByVal SortOrder As Integer)
    Public MustOverride Sub InsertTab(ByVal ModuleID As Integer, ByVal TitleOfTab As String, ByVal ContentsOfTab As String, ByVal IsVisible As Boolean, ByVal SortOrder As Integer)
    Public MustOverride Sub DeleteTab(ByVal ModuleID As Integer, ByVal ItemID As Integer)
    Public MustOverride Sub DeleteAllTabs(ByVal ModuleID As Integer)
#End Region
#Region " Display Style Related Methods "
    Public MustOverride Function GetDisplayStyles(ByVal ModuleID As Integer) As IDataReader
    Public MustOverride Function GetDisplayStyle(ByVal ModuleID As Integer, ByVal DisplayStyleID As Integer) As IDataReader
    Public MustOverride Sub AddDisplayStyle(ByVal ModuleID As Integer, ByVal DisplayStyle As String, ByVal DisplayStyleNotes As String)
    Public MustOverride Sub ModifyDisplayStyle(ByVal ModuleID As Integer, ByVal DisplayStyleID As Integer, ByVal DisplayStyle As String, ByVal DisplayStyleNotes As String)
    Public MustOverride Sub DeleteDisplayStyle(ByVal ModuleID As Integer, ByVal DisplayStyleID As Integer)
    Public MustOverride Sub DeleteAllDisplayStyles(ByVal ModuleID As Integer)
#End Region
#End Region

#Region " Shared method "
    'create the data provider object
    Private Shared Sub CreateProvider()
        ' CreateObject builds the concrete provider for the "data" provider type within this
        ' namespace. CType fails if the result does not derive from DataProvider.
        objProvider = CType(Framework.Reflection.CreateObject("data", "DotNetNuke.Modules.AccordionTabs.Data", ""), DataProvider)
    End Sub

    ''' <summary>
    ''' Does no lazy creation of its own, because the shared constructor has already filled
    ''' objProvider.
    ''' </summary>
    Public Shared Function Instance() As DataProvider
        Return objProvider
    End Function
#End Region

    Shared Sub New()
        CreateProvider()
    End Sub
End Class

End Namespace
