#Region " Namespaces "
Imports DotNetNuke
Imports DotNetNuke.Framework


Imports DotNetNuke.Common
Imports DotNetNuke.Common.Utilities
Imports DotNetNuke.Entities
Imports DotNetNuke.Security
Imports DotNetNuke.Services
Imports DotNetNuke.Services.Exceptions
Imports DotNetNuke.Services.Localization

Imports DotNetNuke.Modules.AccordionTabs.Components
#End Region

Partial Class Edit
    Inherits AccordionTabsModuleBase

#Region " Page_Load "
    Protected Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            jQuery.RequestDnnPluginsRegistration()

            ' If the user cancels the confirm box, it returns false and the postback does not
            ' happen.
            cmdDeleteAllTabs.Attributes.Add("onClick", "javascript: return confirm('Are you sure you would like to delete ALL of the currently loaded panels?');")
            ' The panel is hidden at the start of every request, so an error shows only on the
            ' request that caused it.
            pnlErrorMessages.Visible = False

            ' The lists and display styles are loaded only on the first request. On postbacks they
            ' come back from view state, which keeps the user's selection for the handlers that
            ' run after this.
            If Page.IsPostBack = False Then
                GetAllTabs()
                LoadFirstTab()
                ListDisplayStyles()
            End If

            ' The script literal is added dynamically and is not kept across postbacks, so it has
            ' to be added on every request, not only the first.
            PrepareUI()

            divInstructions.InnerHtml = Localization.GetString("Instructions", LocalResourceFile)
            divSortInstructions.InnerHtml = Localization.GetString("SortInstructions", LocalResourceFile)
            divDisplayInstructions.InnerHtml = Localization.GetString("DisplayStyleInstructions", LocalResourceFile)

        Catch exc As Exception
            ProcessModuleLoadException(Me, exc)
        End Try
    End Sub
#End Region

#Region " Get All Tabs "
    ''' <summary>
    ''' Get all the tabs for a module, then place them in the proper lists.
    ''' </summary>
    ''' <remarks></remarks>
    Protected Sub GetAllTabs()
        Try
            Dim objAccordionTabController As New AccordionTabController()
            Dim objTabs As AccordionTabs = objAccordionTabController.GetTabs(TabModuleId)
            Dim objTab As AccordionTab
            Dim objListItem As ListItem

            ' Both lists are cleared first so that repeated calls after add, modify, delete or
            ' sort do not add duplicate items.
            lstCurrentTabs.Items.Clear()
            listCurrentTabs.Items.Clear()

            If Not IsNothing(objTabs) Then
                For Each objTab In objTabs
                    objListItem = New ListItem
                    If objTab.IsVisible = False Then
                        ' Hidden panels stay in both lists so they can still be edited and sorted.
                        ' The prefix is only a label for editors.
                        objListItem.Text = "[Not Visible] - " & Me.Server.HtmlDecode(objTab.TitleOfTab)
                    Else
                        objListItem.Text = Me.Server.HtmlDecode(objTab.TitleOfTab)
                    End If
                    objListItem.Value = objTab.ItemID
                    lstCurrentTabs.Items.Add(objListItem)

                    'For the sortable list.
                    objListItem.Attributes.Add("class", "SortedItem")
                    objListItem.Attributes.Add("ID", objTab.ItemID)
                    listCurrentTabs.Items.Add(objListItem)
                Next
            End If

            objTabs = Nothing
            objAccordionTabController = Nothing

        Catch exc As Exception
            ProcessModuleLoadException(Me, exc)
        End Try
    End Sub
#End Region

#Region " Remove Tab "
    ''' <summary>
    ''' Delete the selected tab.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub cmdRemoveTab_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdRemoveTab.Click
        Try
            ' Nothing is deleted when no item is selected.
            If IsNothing(lstCurrentTabs.SelectedItem) Then
                Exit Sub
            End If

            Dim objAccordionTabController As New AccordionTabController()

            objAccordionTabController.DeleteTab(TabModuleId, lstCurrentTabs.SelectedItem.Value)

            objAccordionTabController.Dispose()
            objAccordionTabController = Nothing

            GetAllTabs()

            If lstCurrentTabs.Items.Count > 0 Then
                ' The first remaining panel is selected after the delete so the edit fields never
                ' show the panel that was just removed. If no panels remain, the fields keep their
                ' old text.
                lstCurrentTabs.SelectedIndex = 0
                LoadExistingTab()
            End If

        Catch exc As Exception
            ProcessModuleLoadException(Me, exc)
        End Try
    End Sub
#End Region

#Region " Add Tab "
    ''' <summary>
    ''' Add a new accordion tab to the module and the dropdown lists.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Protected Sub cmdAddTab_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdAddTab.Click
        Try
            If txtNewTabTitle.Text = "" Then
                pnlErrorMessages.Visible = True
                pnlErrorMessages.Controls.Clear()
                pnlErrorMessages.Controls.Add(New LiteralControl("Please enter in a title for your new accordion tab."))
                Exit Sub
            End If

            Dim objAccordionTabController As New AccordionTabController()
            Dim objTab As New AccordionTab
            Dim objTabs As AccordionTabs

            objTabs = objAccordionTabController.GetTabs(TabModuleId)

            objTab.ModuleID = TabModuleId
            ' Titles and content are saved HTML-encoded, and every place that reads them back
            ' calls HtmlDecode, but for the slider's title attribute, which keeps the encoded
            ' form. Encoding and decoding must be changed together.
            objTab.TitleOfTab = Me.Server.HtmlEncode(Trim(txtNewTabTitle.Text))
            txtNewTabContent.HtmlEncode = False
            objTab.ContentOfTab = Me.Server.HtmlEncode(Trim(txtNewTabContent.Text))
            objTab.IsVisible = chkNewTabVisible.Checked
            If Not IsNothing(objTabs) Then
                ' A new panel is placed last. For example, with 3 existing panels it gets position
                ' 4, and with none it gets 1.
                objTab.SortOrder = objTabs.Count + 1
            Else
                objTab.SortOrder = 1
            End If

            objAccordionTabController.InsertTab(objTab)

            objAccordionTabController.Dispose()
            objAccordionTabController = Nothing

            objTab = Nothing

            GetAllTabs()
            PrepareUI()

            txtNewTabTitle.Text = ""
            txtNewTabContent.Text = ""
            pnlErrorMessages.Controls.Clear()
            pnlErrorMessages.Visible = False

        Catch exc As Exception
            ProcessModuleLoadException(Me, exc)
        End Try
    End Sub
#End Region

#Region " Existing Tab Selected "
    ''' <summary>
    ''' Load the correct item details on this tab.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Protected Sub lstCurrentTabs_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstCurrentTabs.SelectedIndexChanged
        LoadExistingTab()
    End Sub
#End Region

#Region " Modify Tab "
    ''' <summary>
    ''' Modifies the details of a currently existing accordion panel tab, then updates the module.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Protected Sub cmdModifyTab_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdModifyTab.Click
        Try
            If txtExistingTabTitle.Text = "" Then
                pnlErrorMessages.Visible = True
                pnlErrorMessages.Controls.Clear()
                pnlErrorMessages.Controls.Add(New LiteralControl("Please enter in a title for your modified accordion tab."))
                Exit Sub
            End If

            Dim objAccordionTabController As New AccordionTabController()
            Dim objTab As New AccordionTab

            objTab.ModuleID = TabModuleId
            ' An item must be selected in lstCurrentTabs here. Its value is the ItemID that
            ' identifies the row to update.
            objTab.ItemID = lstCurrentTabs.SelectedItem.Value
            objTab.TitleOfTab = Me.Server.HtmlEncode(Trim(txtExistingTabTitle.Text))
            txtExistingTabContents.HtmlEncode = False
            objTab.ContentOfTab = Me.Server.HtmlEncode(Trim(txtExistingTabContents.Text))
            objTab.IsVisible = chkExistingTabVisible.Checked
            ' The position is taken from the label that LoadExistingTab or LoadFirstTab filled in,
            ' so editing a panel never changes its place in the order.
            objTab.SortOrder = Int(lblExistingSortPosition.Text)

            objAccordionTabController.ModifyTab(objTab)

            objAccordionTabController.Dispose()
            objTab = Nothing
            objAccordionTabController = Nothing

            GetAllTabs()
            PrepareUI()

            txtExistingTabTitle.Text = ""
            txtExistingTabContents.Text = ""
            pnlErrorMessages.Controls.Clear()
            pnlErrorMessages.Visible = False

        Catch exc As Exception
            ProcessModuleLoadException(Me, exc)
        End Try
    End Sub
#End Region

#Region " Load Existing Tab "
    ''' <summary>
    ''' Load the currently selected tab in the lstCurrentTabs dropdown to the "existing" area for edit
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub LoadExistingTab()
        Try
            If Not IsNothing(lstCurrentTabs.SelectedItem) Then
                Dim objAccordionTabController As New AccordionTabController()
                Dim objTab As AccordionTab

                objTab = objAccordionTabController.GetTab(TabModuleId, lstCurrentTabs.SelectedItem.Value)
                txtExistingTabTitle.Text = Me.Server.HtmlDecode(objTab.TitleOfTab)
                txtExistingTabContents.Text = Me.Server.HtmlDecode(objTab.ContentOfTab)
                chkExistingTabVisible.Checked = objTab.IsVisible
                lblExistingSortPosition.Text = objTab.SortOrder.ToString()

                objAccordionTabController.Dispose()
                objTab = Nothing
                objAccordionTabController = Nothing
            End If

        Catch exc As Exception
            ProcessModuleLoadException(Me, exc)
        End Try
    End Sub
    ''' <summary>
    ''' Load the first tab in the dropdown list to the Existing area for edit.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub LoadFirstTab()
        Try
            ' Both branches load a panel into the edit area in the same way. The first branch uses
            ' item 0 when nothing is selected.
            If lstCurrentTabs.Items.Count > 0 And IsNothing(lstCurrentTabs.SelectedItem) Then
                Dim objAccordionTabController As New AccordionTabController()
                Dim objTab As AccordionTab

                objTab = objAccordionTabController.GetTab(TabModuleId, lstCurrentTabs.Items(0).Value)
                txtExistingTabTitle.Text = Me.Server.HtmlDecode(objTab.TitleOfTab)
                txtExistingTabContents.Text = Me.Server.HtmlDecode(objTab.ContentOfTab)
                chkExistingTabVisible.Checked = objTab.IsVisible
                lblExistingSortPosition.Text = objTab.SortOrder.ToString()

                objAccordionTabController.Dispose()
                objTab = Nothing
                objAccordionTabController = Nothing
            ElseIf Not IsNothing(lstCurrentTabs.SelectedItem) Then
                Dim objAccordionTabController As New AccordionTabController()
                Dim objTab As AccordionTab

                objTab = objAccordionTabController.GetTab(TabModuleId, lstCurrentTabs.SelectedItem.Value)
                txtExistingTabTitle.Text = Me.Server.HtmlDecode(objTab.TitleOfTab)
                txtExistingTabContents.Text = Me.Server.HtmlDecode(objTab.ContentOfTab)
                chkExistingTabVisible.Checked = objTab.IsVisible
                lblExistingSortPosition.Text = objTab.SortOrder.ToString()

                objAccordionTabController.Dispose()
                objTab = Nothing
                objAccordionTabController = Nothing
            End If
        Catch exc As Exception
            ProcessModuleLoadException(Me, exc)
        End Try
    End Sub
#End Region

#Region " Delete All Tabs "
    ''' <summary>
    ''' Deletes all accordion panel tabs for a module.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Protected Sub cmdDeleteAllTabs_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdDeleteAllTabs.Click
        Try
            Dim objAccordionTabController As New AccordionTabController()

            objAccordionTabController.DeleteAllTabs(TabModuleId)

            objAccordionTabController.Dispose()
            objAccordionTabController = Nothing

            GetAllTabs()

            ' The edit fields are cleared because no panel is left for them to show.
            txtExistingTabTitle.Text = ""
            txtExistingTabContents.Text = ""

        Catch exc As Exception
            ProcessModuleLoadException(Me, exc)
        End Try
    End Sub
#End Region

#Region " Prepare User Interface "
    ''' <summary>
    ''' Builds the jQuery code for the panels and the sortable list, then puts it on the page in a literal control.
    ''' </summary>
    ''' <remarks></remarks>
    Protected Sub PrepareUI()
        Try
            ' PrepareUI runs in Page_Load and again after several handlers. Clearing first keeps
            ' only one copy of the script on the page.
            panelJQueryCode.Controls.Clear()

            ' The script rebuilds the hidden field from scratch on every drop. It numbers the
            ' '.SortedItem' elements 1, 2, 3 in page order, the dropdown's items included, and
            ' UpdateSortOrder saves positions from 1 with no gaps. ClientID is inserted so the
            ' selectors match the IDs that ASP.NET actually renders.
            panelJQueryCode.Controls().Add(New LiteralControl("<script type='text/javascript'>" & _
                                            "$('#dnnEditTabs').dnnPanels({cookieDays: 0,cookieMilleseconds: 0});" & _
                                            "$('#" & listCurrentTabs.ClientID & "').sortable();" & _
                                            "$('#" & listCurrentTabs.ClientID & "').bind('sortupdate', function(event, ui) {" & _
                                                "var intCurrentSortOrder = 1;" & _
                                                "$( '#" & txtSortedResults.ClientID & "' ).val('');" & _
                                                "$( '.SortedItem' ).each(function(idx, item) {" & _
                                                    "$( this ).title = intCurrentSortOrder;" & _
                                                    "var strTextToAppend;" & _
                                                    "strTextToAppend = $( this ).attr('id') + ':' + intCurrentSortOrder + '|';" & _
                                                    "strTextToAppend = $('#" & txtSortedResults.ClientID & "').val() + strTextToAppend;" & _
                                                    "$('#" & txtSortedResults.ClientID & "').val(strTextToAppend);" & _
                                                    "intCurrentSortOrder = intCurrentSortOrder + 1;" & _
                                                "});" & _
                                            "});" & _
                                            "</script>"))

        Catch exc As Exception
            ProcessModuleLoadException(Me, exc)
        End Try
    End Sub
#End Region

#Region " Sort Tabs "
    ''' <summary>
    ''' Use JQuery to sort the list first, then run our update code below to save it.
    ''' </summary>
    ''' <remarks></remarks>
    Protected Sub UpdateSortOrder()
        Try
            Dim objAccordionTabController As New Components.AccordionTabController()
            Dim intSortOrder As Integer = 1
            Dim aryResults As String()
            Dim strResults As String = txtSortedResults.Value

            ' The hidden field is filled only when a drag fires 'sortupdate'. Clicking Update
            ' without dragging first leaves it empty, so the sort instructions are replaced with
            ' an error and nothing is saved.
            If strResults = "" Or strResults.Length = 0 Then
                divSortInstructions.InnerHtml = ""
                divSortInstructions.InnerHtml = Localization.GetString("ErrorSortInstructions", LocalResourceFile)
                Exit Sub
            End If

            ' Each entry ends with "|", so the last character is dropped before splitting. For
            ' example, "12:1|7:2|" becomes "12:1|7:2", which splits into "12:1" and "7:2". Without
            ' this, Split would yield an empty last entry and the counts below would not match.
            strResults = Left(strResults, strResults.Length - 1)
            aryResults = strResults.Split("|")

            ' Each entry is "ItemID:position". With 3 panels, 6 entries means both lists were
            ' collected: the first 3 follow the dropdown and the last 3 follow the dragged order
            ' in the bulleted list, numbered on from 4, so they are saved as 1, 2, 3 in their
            ' order. 3 entries means only the bulleted list was collected. Any other count saves
            ' nothing and shows an error.
            If aryResults.Count = (listCurrentTabs.Items.Count * 2) Then
                'Use the second half of the returned entries.
                Dim iSortedList As IEnumerable(Of String) = aryResults.Skip(listCurrentTabs.Items.Count)
                Dim objAccordionTab As AccordionTab
                For Each ID As String In iSortedList
                    objAccordionTab = objAccordionTabController.GetTab(TabModuleId, ID.Split(":")(0))
                    objAccordionTab.SortOrder = intSortOrder
                    objAccordionTabController.ModifyTabSortOrder(objAccordionTab)
                    intSortOrder = intSortOrder + 1
                Next
                pnlErrorMessages.Visible = False
            ElseIf aryResults.Count = listCurrentTabs.Items.Count Then
                'Use all of the returned entries.
                Dim objAccordionTab As AccordionTab
                Dim Item As String
                For Each Item In aryResults
                    objAccordionTab = objAccordionTabController.GetTab(TabModuleId, Item.Split(":")(0))
                    objAccordionTab.SortOrder = Int(Item.Split(":")(1))
                    objAccordionTabController.ModifyTabSortOrder(objAccordionTab)
                    intSortOrder = intSortOrder + 1
                Next
                pnlErrorMessages.Visible = False
            Else
                pnlErrorMessages.Visible = True
                pnlErrorMessages.Controls.Clear()
                pnlErrorMessages.Controls.Add(New LiteralControl("There was a problem with getting the sorted order of the tabs. Please contact the developer."))
            End If

            objAccordionTabController.Dispose()
            objAccordionTabController = Nothing

        Catch exc As Exception
            ProcessModuleLoadException(Me, exc)
        End Try
    End Sub
#End Region

#Region " Close Window/Save "
    ''' <summary>
    ''' On close, return to the page.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Protected Sub cmdCloseEdit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdCloseEdit.Click
        ' This returns to the page in normal view mode.
        Response.Redirect(Common.Globals.NavigateURL(TabId))
    End Sub
#End Region

#Region " Update Sort Order "
    ''' <summary>
    ''' Update the database with the newly sorted list.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Protected Sub cmdUpdateSort_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdUpdateSort.Click
        UpdateSortOrder()
        ' The lists are reloaded after the save so they show the order that was just stored.
        GetAllTabs()
        PrepareUI()
    End Sub
#End Region

#Region " List Display Styles "
    ''' <summary>
    ''' List the display style for this module
    ''' </summary>
    ''' <remarks></remarks>
    Protected Sub ListDisplayStyles()
        Try
            Dim objTabController As New Components.AccordionTabController
            Dim objDisplayStyles As DisplayStyles

            ddlDisplayStyle.Items.Clear()

            objDisplayStyles = objTabController.GetDisplayStyles(TabModuleId)

            If objDisplayStyles.Count = 0 Then
                ddlDisplayStyle.Items.Add("Accordion")
                ddlDisplayStyle.Items.Add("Tabs")
                ddlDisplayStyle.Items.Add("'jShowOff' - Content Slider")
                ddlDisplayStyle.SelectedIndex = 0
            Else
                ' These three strings must match exactly the values saved by UpdateDisplayStyle. A
                ' stored value that matches none of them falls through to Case Else and shows
                ' Accordion as selected.
                Select Case objDisplayStyles(0).DisplayStyle
                    Case "Accordion"
                        ddlDisplayStyle.Items.Add(objDisplayStyles(0).DisplayStyle & " - Selected")
                        ddlDisplayStyle.Items.Add("Tabs")
                        ddlDisplayStyle.Items.Add("'jShowOff' - Content Slider")
                        ddlDisplayStyle.SelectedIndex = 0
                    Case "Tabs"
                        ddlDisplayStyle.Items.Add("Accordion")
                        ddlDisplayStyle.Items.Add(objDisplayStyles(0).DisplayStyle & " - Selected")
                        ddlDisplayStyle.Items.Add("'jShowOff' - Content Slider")
                        ddlDisplayStyle.SelectedIndex = 1
                    Case "'jShowOff' - Content Slider"
                        ddlDisplayStyle.Items.Add("Accordion")
                        ddlDisplayStyle.Items.Add("Tabs")
                        ddlDisplayStyle.Items.Add(objDisplayStyles(0).DisplayStyle & " - Selected")
                        ddlDisplayStyle.SelectedIndex = 2
                    Case Else
                        ddlDisplayStyle.Items.Add("Accordion")
                        ddlDisplayStyle.Items.Add("Tabs")
                        ddlDisplayStyle.Items.Add("'jShowOff' - Content Slider")
                        ddlDisplayStyle.SelectedIndex = 0
                End Select
            End If

        Catch exc As Exception
            ProcessModuleLoadException(Me, exc)
        End Try
    End Sub
#End Region

#Region " Dropdown - Selection Change "
    ''' <summary>
    ''' When the selection changes on the DDL, update the DB. Deleting everything existing before
    ''' the update to move something from previously selected to Selected.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Protected Sub ddlDisplayStyle_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ddlDisplayStyle.SelectedIndexChanged
        Try
            UpdateDisplayStyle()

        Catch exc As Exception
            ProcessModuleLoadException(Me, exc)
        End Try
    End Sub
#End Region

#Region " Update Display Style "
    ''' <summary>
    ''' Update the selection in the database for what type of display style you want for your
    ''' Accordion panels.
    ''' </summary>
    ''' <remarks></remarks>
    Protected Sub UpdateDisplayStyle()
        Try
            If Not IsNothing(ddlDisplayStyle.SelectedItem) Then

                Dim objTabController As New Components.AccordionTabController
                ' Every existing row is deleted before the single insert, so the module keeps at
                ' most one display style. ListDisplayStyles reads only the first one.
                objTabController.DeleteAllDisplayStyles(TabModuleId)

                Dim objDisplayStyle As New DisplayStyle
                objDisplayStyle.ModuleID = TabModuleId
                ' " - Selected" is 11 characters long and marks the style that is saved now. For
                ' example, "Tabs - Selected" (15 characters) is cut to "Tabs". The length comes
                ' from ddlDisplayStyle.Text, which for these items holds the same string as the
                ' selected text.
                If Right(ddlDisplayStyle.SelectedItem.Text, 11) = " - Selected" Then
                    objDisplayStyle.DisplayStyle = Left(ddlDisplayStyle.SelectedItem.Text, ddlDisplayStyle.Text.Length - 11)
                Else
                    objDisplayStyle.DisplayStyle = ddlDisplayStyle.SelectedItem.Text
                End If

                objTabController.InsertDisplayStyle(objDisplayStyle)

                divDisplayInstructions.InnerHtml = ""
                divDisplayInstructions.InnerHtml = Localization.GetString("DisplayStyleInstructions", LocalResourceFile) & _
                                                    Localization.GetString("DisplayStyleUpdate", LocalResourceFile) & _
                                                    "<p><strong>" & objDisplayStyle.DisplayStyle & "</strong></p>" & _
                                                    "<p>" & objDisplayStyle.DisplayStyleNotes & "</p>"

                ' The list is rebuilt so the " - Selected" marker moves to the newly chosen style.
                ListDisplayStyles()

            End If

        Catch exc As Exception
            ProcessModuleLoadException(Me, exc)
        End Try
    End Sub

#End Region

End Class
