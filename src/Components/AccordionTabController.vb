' Moves accordion tabs and display styles between the module's database tables and the
' AccordionTab, AccordionTabs, DisplayStyle and DisplayStyles objects. Reading methods take a data
' reader from SqlDataProvider, copy each row column by column into a new object, and return the
' filled object or list. Writing methods unpack an object's properties into a single provider call
' and pass provider errors on to the caller. The class keeps no fields, so calls share nothing but
' the database. ModifyTab, ModifyTabSortOrder and DeleteTab address a tab by ModuleID and ItemID,
' and InsertTab never receives an ItemID, so that identifier has to come from an earlier read.
Imports DotNetNuke.Entities.Modules
Imports DotNetNuke.Common
Imports DotNetNuke.Common.Utilities
Imports System.Web

Namespace Components

    ''' <summary>
    ''' Each call opens its own SqlDataProvider and closes the readers it gets. A failed read
    ''' returns Nothing, and callers must check for Nothing; a failed write throws.
    ''' </summary>
    Public Class AccordionTabController
        Inherits DotNetNuke.Entities.Modules.PortalModuleBase

#Region " Controls for getting and modifying Tabs "

        ''' <summary>
        ''' Builds the full tab list for one module in the order the provider's GetTabs reader
        ''' returns rows. An empty result yields an empty collection, not Nothing. Nothing means the
        ''' read or a column conversion failed, and no partial list is ever returned.
        ''' </summary>
        Public Function GetTabs(ByVal ModuleID As Integer) As AccordionTabs

            Try

                'Grab the records from the database
                Dim objDataProvider As New DotNetNuke.Modules.AccordionTabs.Data.SqlDataProvider
                Dim colTabs As New AccordionTabs
                ' Using disposes the reader when the loop ends or when an exception leaves the
                ' block, so the reader is closed on the failure path that returns Nothing as well.
                Using TabReader As System.Data.IDataReader = objDataProvider.GetTabs(ModuleID)

                    'Loop through results, populate the AccordionTab object values and add it to the collection
                    While TabReader.Read
                        Dim TabToAdd As New AccordionTab
                        ' Columns are read by position: 0 ModuleID, 1 ItemID, 2 title, 3 content,
                        ' 4 visibility, 5 sort order, so the provider's query must keep this
                        ' order. Values are converted implicitly on assignment. A null in columns
                        ' 0 to 4 therefore raises a conversion error and ends in the Catch.
                        TabToAdd.ModuleID = TabReader.GetValue(0)
                        TabToAdd.ItemID = TabReader.GetValue(1)
                        TabToAdd.TitleOfTab = TabReader.GetValue(2)
                        TabToAdd.ContentOfTab = TabReader.GetValue(3)
                        TabToAdd.IsVisible = TabReader.GetValue(4)
                        ' Only the sort order tolerates null. A row whose column 5 is null gets
                        ' SortOrder 0, the same position as any tab stored with an explicit 0.
                        If IsDBNull(TabReader.GetValue(5)) = False Then
                            TabToAdd.SortOrder = TabReader.GetValue(5)
                        Else
                            TabToAdd.SortOrder = 0
                        End If
                        colTabs.Add(TabToAdd)
                    End While
                End Using
                Return colTabs

            Catch ex As Exception

                Return Nothing

            End Try

        End Function

        ''' <summary>
        ''' Builds its list from the provider's GetTabsReverse reader, so rows arrive in the
        ''' reverse of the GetTabs order.
        ''' </summary>
        Public Function GetTabsReverse(ByVal ModuleID As Integer) As AccordionTabs

            Try

                'Grab the records from the database
                Dim objDataProvider As New DotNetNuke.Modules.AccordionTabs.Data.SqlDataProvider
                Dim colTabs As New AccordionTabs
                ' Row mapping matches GetTabs column for column, including a null sort order
                ' becoming 0; only the provider query differs.
                Using TabReader As System.Data.IDataReader = objDataProvider.GetTabsReverse(ModuleID)

                    'Loop through results, populate the AccordionTab object values and add it to the collection
                    While TabReader.Read
                        Dim TabToAdd As New AccordionTab
                        TabToAdd.ModuleID = TabReader.GetValue(0)
                        TabToAdd.ItemID = TabReader.GetValue(1)
                        TabToAdd.TitleOfTab = TabReader.GetValue(2)
                        TabToAdd.ContentOfTab = TabReader.GetValue(3)
                        TabToAdd.IsVisible = TabReader.GetValue(4)
                        If IsDBNull(TabReader.GetValue(5)) = False Then
                            TabToAdd.SortOrder = TabReader.GetValue(5)
                        Else
                            TabToAdd.SortOrder = 0
                        End If
                        colTabs.Add(TabToAdd)
                    End While
                End Using
                Return colTabs

            Catch ex As Exception

                Return Nothing

            End Try

        End Function

        ''' <summary>
        ''' Fetches one tab by module and item identifier. It returns Nothing both when no row
        ''' matches and when the read fails, so callers cannot tell the two cases apart. If several
        ''' rows come back, only the first is used.
        ''' </summary>
        Public Function GetTab(ByVal ModuleID As Integer, ByVal ItemID As Integer) As AccordionTab

            Try

                'Grab the records from the database
                Dim objDataProvider As New DotNetNuke.Modules.AccordionTabs.Data.SqlDataProvider
                Dim itmTab As New AccordionTab
                Using TabReader As System.Data.IDataReader = objDataProvider.GetSingleTab(ModuleID, ItemID)

                    'Populate the AccordionTab object values if a record was found
                    If TabReader.Read Then
                        itmTab.ModuleID = TabReader.GetValue(0)
                        itmTab.ItemID = TabReader.GetValue(1)
                        itmTab.TitleOfTab = TabReader.GetValue(2)
                        itmTab.ContentOfTab = TabReader.GetValue(3)
                        itmTab.IsVisible = TabReader.GetValue(4)
                        If IsDBNull(TabReader.GetValue(5)) = False Then
                            itmTab.SortOrder = TabReader.GetValue(5)
                        Else
                            itmTab.SortOrder = 0
                        End If
                        ' Returning from inside Using still disposes the reader before the value
                        ' reaches the caller.
                        Return itmTab
                    Else
                        Return Nothing
                    End If
                End Using

            Catch ex As Exception

                Return Nothing

            End Try

        End Function

        ''' <summary>
        ''' Removes one tab identified by ModuleID and ItemID. The bare Throw rethrows provider
        ''' errors with their original stack trace.
        ''' </summary>
        Public Sub DeleteTab(ByVal ModuleID As Integer, ByVal ItemID As Integer)

            Try

                Dim objDataProvider As New DotNetNuke.Modules.AccordionTabs.Data.SqlDataProvider
                objDataProvider.DeleteTab(ModuleID, ItemID)

            Catch ex As Exception
                Throw
            End Try

        End Sub

        ''' <summary>
        ''' Deletes every tab stored under the module in a single provider call, without reading the
        ''' tabs first.
        ''' </summary>
        Public Sub DeleteAllTabs(ByVal ModuleID As Integer)

            Try

                Dim objDataProvider As New DotNetNuke.Modules.AccordionTabs.Data.SqlDataProvider
                objDataProvider.DeleteAllTabs(ModuleID)

            Catch ex As Exception
                Throw
            End Try

        End Sub

        Public Sub InsertTab(ByVal TabToInsert As AccordionTab)

            Try

                Dim objDataProvider As New DotNetNuke.Modules.AccordionTabs.Data.SqlDataProvider
                ' The tab's ItemID is not passed, so any value set on it is ignored; only
                ' ModuleID, title, content, visibility and sort order reach the provider.
                objDataProvider.InsertTab(TabToInsert.ModuleID, TabToInsert.TitleOfTab, TabToInsert.ContentOfTab, TabToInsert.IsVisible, TabToInsert.SortOrder)

            Catch ex As Exception
                Throw
            End Try

        End Sub

        Public Sub ModifyTab(ByVal TabToModify As AccordionTab)

            Try

                Dim objDataProvider As New DotNetNuke.Modules.AccordionTabs.Data.SqlDataProvider
                ' Writes every editable field back to the row matched by ModuleID and ItemID. The
                ' object should therefore be a complete copy of the tab, such as one obtained from
                ' GetTab, because an unset title or content is sent as Nothing.
                objDataProvider.ModifyTab(TabToModify.ModuleID, TabToModify.ItemID, TabToModify.TitleOfTab, TabToModify.ContentOfTab, TabToModify.IsVisible, TabToModify.SortOrder)

            Catch ex As Exception
                Throw
            End Try

        End Sub

        Public Sub ModifyTabSortOrder(ByVal TabToModify As AccordionTab)

            Try

                Dim objDataProvider As New DotNetNuke.Modules.AccordionTabs.Data.SqlDataProvider
                ' Sends only ModuleID, ItemID and SortOrder, so title, content and visibility on
                ' the passed object are ignored and reordering leaves content untouched.
                objDataProvider.ModifyTabSortOrder(TabToModify.ModuleID, TabToModify.ItemID, TabToModify.SortOrder)

            Catch ex As Exception
                Throw
            End Try

        End Sub

#End Region

#Region " Controls for getting and modifying Display Styles "
        ''' <summary>
        ''' Uses the same read pattern as GetTabs, with column 0 ModuleID, 1 DisplayStyleID, 2 style
        ''' text and 3 notes. The style text passes through the DisplayStyle setter, which trims it.
        ''' </summary>
        Public Function GetDisplayStyles(ByVal ModuleID As Integer) As DisplayStyles

            Try

                Dim objDataProvider As New DotNetNuke.Modules.AccordionTabs.Data.SqlDataProvider
                Dim colDisplayStyles As New DisplayStyles
                Using itmReader As System.Data.IDataReader = objDataProvider.GetDisplayStyles(ModuleID)

                    While itmReader.Read()
                        Dim itmToAdd As New DisplayStyle
                        itmToAdd.ModuleID = itmReader.GetValue(0)
                        itmToAdd.DisplayStyleID = itmReader.GetValue(1)
                        itmToAdd.DisplayStyle = itmReader.GetValue(2)
                        ' Null notes become an empty string. A null style text in column 2 fails
                        ' conversion instead, and the whole call returns Nothing.
                        If IsDBNull(itmReader.GetValue(3)) = False Then
                            itmToAdd.DisplayStyleNotes = itmReader.GetValue(3)
                        Else
                            itmToAdd.DisplayStyleNotes = ""
                        End If
                        colDisplayStyles.Add(itmToAdd)
                    End While
                End Using
                Return colDisplayStyles

            Catch ex As Exception

                Return Nothing

            End Try

        End Function

        ''' <summary>
        ''' Declared without a return type, so it returns Object. Callers get a DisplayStyle on a
        ''' match and Nothing when no row is found or the read fails, and must cast the result.
        ''' </summary>
        Public Function GetDisplayStyle(ByVal ModuleID As Integer, ByVal DisplayStyleID As Integer)

            Try

                Dim objDataProvider As New DotNetNuke.Modules.AccordionTabs.Data.SqlDataProvider
                Dim itmToRetrieve As New DisplayStyle
                Using itmReader As System.Data.IDataReader = objDataProvider.GetDisplayStyle(ModuleID, DisplayStyleID)

                    If itmReader.Read() Then
                        itmToRetrieve.ModuleID = itmReader.GetValue(0)
                        itmToRetrieve.DisplayStyleID = itmReader.GetValue(1)
                        itmToRetrieve.DisplayStyle = itmReader.GetValue(2)
                        If IsDBNull(itmReader.GetValue(3)) = False Then
                            itmToRetrieve.DisplayStyleNotes = itmReader.GetValue(3)
                        Else
                            itmToRetrieve.DisplayStyleNotes = ""
                        End If
                        Return itmToRetrieve
                    Else
                        Return Nothing
                    End If
                End Using
            Catch ex As Exception

                Return Nothing

            End Try

        End Function

        Public Sub InsertDisplayStyle(ByVal DisplayStyleToInsert As DisplayStyle)

            Try

                Dim objDataProvider As New DotNetNuke.Modules.AccordionTabs.Data.SqlDataProvider
                ' The new style's DisplayStyleID is not sent; only ModuleID, the trimmed style
                ' text and the notes go to AddDisplayStyle.
                objDataProvider.AddDisplayStyle(DisplayStyleToInsert.ModuleID, DisplayStyleToInsert.DisplayStyle, DisplayStyleToInsert.DisplayStyleNotes)

            Catch ex As Exception
                Throw
            End Try

        End Sub

        Public Sub UpdateDisplayStyle(ByVal DisplayStyleToUpdate As DisplayStyle)

            Try

                Dim objDataProvider As New DotNetNuke.Modules.AccordionTabs.Data.SqlDataProvider
                ' Targets the row by ModuleID and DisplayStyleID and overwrites both the style
                ' text and the notes.
                objDataProvider.ModifyDisplayStyle(DisplayStyleToUpdate.ModuleID, DisplayStyleToUpdate.DisplayStyleID, DisplayStyleToUpdate.DisplayStyle, DisplayStyleToUpdate.DisplayStyleNotes)

            Catch ex As Exception
                Throw
            End Try

        End Sub

        Public Sub DeleteDisplayStyle(ByVal DisplayStyleToDelete As DisplayStyle)

            Try

                Dim objDataProvider As New DotNetNuke.Modules.AccordionTabs.Data.SqlDataProvider
                ' Only ModuleID and DisplayStyleID of the passed object select the row; its text
                ' and notes play no part.
                objDataProvider.DeleteDisplayStyle(DisplayStyleToDelete.ModuleID, DisplayStyleToDelete.DisplayStyleID)

            Catch ex As Exception
                Throw
            End Try

        End Sub

        Public Sub DeleteAllDisplayStyles(ByVal ModuleID As Integer)

            Try

                Dim objDataProvider As New DotNetNuke.Modules.AccordionTabs.Data.SqlDataProvider
                ' Removes the module's display styles separately from DeleteAllTabs, so clearing
                ' both tabs and styles takes both calls.
                objDataProvider.DeleteAllDisplayStyles(ModuleID)

            Catch ex As Exception
                Throw
            End Try

        End Sub

#End Region

    End Class

End Namespace
