' Holds one accordion tab as a plain data record: its module, item identifier, title, body
' content, visibility flag and sort position, each exposed through a read-write property backed by
' a private field. AccordionTabController fills these properties from database rows and reads them
' back when inserting or updating tabs. AccordionTabs gathers the filled objects into an ordered
' list.
Imports DotNetNuke

#Region " AccordionTab Class "
Public Class AccordionTab

    ''' <summary>
    ''' Fields start at their type defaults. A new tab therefore has ModuleID, ItemID and SortOrder
    ''' at 0, IsVisible False, and TitleOfTab and ContentOfTab Nothing until they are assigned.
    ''' </summary>
    Dim intModuleID As Integer
    Dim intItemID As Integer
    Dim strTitleOfTab As String
    Dim strContentOfTab As String
    Dim boolIsVisible As Boolean
    Dim intSortOrder As Integer

    Public Property ModuleID() As Integer

        Get

            Try

                Return intModuleID

            Catch ex As Exception

                Return 0

            End Try

        End Get

        Set(ByVal Value As Integer)

            Try

                intModuleID = Value

            Catch ex As Exception

            End Try

        End Set

    End Property

    Public Property ItemID() As Integer

        Get

            Try

                Return intItemID

            Catch ex As Exception

                Return 0

            End Try

        End Get

        Set(ByVal Value As Integer)

            Try

                intItemID = Value

            Catch ex As Exception

            End Try

        End Set

    End Property

    Public Property TitleOfTab() As String

        Get

            Try

                Return strTitleOfTab

            Catch ex As Exception

                Return ""

            End Try

        End Get

        Set(ByVal Value As String)

            Try

                strTitleOfTab = Value

            Catch ex As Exception

            End Try

        End Set

    End Property

    Public Property ContentOfTab() As String

        Get

            Try

                Return strContentOfTab

            Catch ex As Exception

                Return ""

            End Try

        End Get

        Set(ByVal Value As String)

            Try

                strContentOfTab = Value

            Catch ex As Exception

            End Try

        End Set

    End Property

    Public Property IsVisible() As Boolean

        Get

            Try

                Return boolIsVisible

            Catch ex As Exception

                ' The True fallback applies only inside the Catch, so an unset tab still reads
                ' False from the field.
                Return True

            End Try

        End Get

        Set(ByVal Value As Boolean)

            Try

                boolIsVisible = Value

            Catch ex As Exception

            End Try

        End Set

    End Property

    ''' <summary>
    ''' SortOrder is the position the controller writes back through ModifyTab and
    ''' ModifyTabSortOrder, and GetTabs maps a null database value to 0.
    ''' </summary>
    Public Property SortOrder() As Integer

        Get

            Try

                Return intSortOrder

            Catch ex As Exception

                Return 0

            End Try

        End Get

        Set(ByVal Value As Integer)

            Try

                intSortOrder = Value

            Catch ex As Exception

            End Try

        End Set

    End Property

End Class
#End Region
