' Stand-in for SQL Server: the module's 14 stored procedures over in-memory tables, as
' src/01.00.00.SqlDataProvider defines them (identity columns counting up from 1, NOT NULL
' columns refused a null, ORDER BY as written there).
Public Class Procedures

    Public Class Result
        Public Columns As String()
        Public Types As Type()
        Public Rows As New List(Of Object())
        Public Count As Long
    End Class

    Public Class SqlError
        Inherits Exception

        Public ReadOnly Number As Integer

        Public Sub New(ByVal number As Integer, ByVal message As String)
            MyBase.New(message)
            Me.Number = number
        End Sub
    End Class

    ' AccordionTabs: ModuleID, ItemID, TitleOfTab, ContentOfTab, IsVisible, SortOrder (null allowed).
    Private Shared ReadOnly TabColumns As String() = {"ModuleID", "ItemID", "TitleOfTab", "ContentOfTab", "IsVisible", "SortOrder"}
    Private Shared ReadOnly TabTypes As Type() = {GetType(Integer), GetType(Integer), GetType(String), GetType(String), GetType(Boolean), GetType(Integer)}
    ' AccordionTabs_DisplayStyles: ModuleID, DisplayStyleID, DisplayStyle, DisplayStyleNotes (null allowed).
    Private Shared ReadOnly StyleColumns As String() = {"ModuleID", "DisplayStyleID", "DisplayStyle", "DisplayStyleNotes"}
    Private Shared ReadOnly StyleTypes As Type() = {GetType(Integer), GetType(Integer), GetType(String), GetType(String)}
    ''' <summary>
    ''' Rows live only in memory, shared by every connection, and are lost when the process ends, as
    ''' are the identity counters below.
    ''' </summary>
    Private Shared ReadOnly Tabs As New List(Of Object())
    Private Shared ReadOnly Styles As New List(Of Object())
    Private Shared lastItemID As Integer
    Private Shared lastDisplayStyleID As Integer

    Private Shared ReadOnly ParameterCounts As New Dictionary(Of String, Integer) From {
        {"GetTabs", 1}, {"GetTabsReverse", 1}, {"GetSingleTab", 2}, {"InsertTab", 5}, {"ModifyTab", 6},
        {"ModifyTabSortOrder", 3}, {"DeleteTab", 2}, {"DeleteAllTabs", 1}, {"GetDisplayStyles", 1},
        {"GetDisplayStyle", 2}, {"InsertDisplayStyle", 3}, {"UpdateDisplayStyle", 4},
        {"DeleteDisplayStyle", 2}, {"DeleteAllDisplayStyles", 1}}

    ''' <summary>Runs the procedure whose name ends in AccordionTabs_&lt;Name&gt;, whatever owner and qualifier precede it.</summary>
    Public Shared Function Run(ByVal procedure As String, ByVal values As List(Of Object)) As Result
        ' Whatever precedes AccordionTabs_ is ignored, so a name with a wrong owner or any other
        ' prefix still runs, where SQL Server would fail to resolve it.
        Dim at As Integer = procedure.LastIndexOf("AccordionTabs_")
        Dim name As String = If(at < 0, "", procedure.Substring(at + "AccordionTabs_".Length).TrimEnd("]"c))
        If Not ParameterCounts.ContainsKey(name) Then Throw New SqlError(2812, "Could not find stored procedure '" & procedure & "'.")
        If values.Count <> ParameterCounts(name) Then Throw New SqlError(8144, "Procedure or function " & name & " has too many or too few arguments specified.")
        Dim v As Object() = values.ToArray()
        Dim result As New Result
        SyncLock Tabs
            Select Case name
                Case "GetTabs", "GetTabsReverse", "GetSingleTab"
                    result.Columns = TabColumns : result.Types = TabTypes
                    Dim rows As IEnumerable(Of Object()) = Tabs.Where(Function(t) Equal(t(0), v(0)) AndAlso (name <> "GetSingleTab" OrElse Equal(t(1), v(1))))
                    ' OrderBy is stable, so rows with equal SortOrder come in insertion order; SQL
                    ' Server promises no order among such ties.
                    If name = "GetTabs" Then rows = rows.OrderBy(AddressOf SortKey)
                    If name = "GetTabsReverse" Then rows = rows.OrderByDescending(AddressOf SortKey)
                    result.Rows.AddRange(rows)
                Case "InsertTab"
                    NotNull(v, 1, 2, 3)
                    lastItemID += 1
                    Tabs.Add({CInt(v(0)), lastItemID, v(1), v(2), CBool(v(3)), ToInt(v(4))})
                    result.Count = 1
                Case "ModifyTab", "ModifyTabSortOrder"
                    If name = "ModifyTab" Then NotNull(v, 2, 3, 4)
                    For Each t As Object() In Tabs.Where(Function(row) Equal(row(0), v(0)) AndAlso Equal(row(1), v(1)))
                        If name = "ModifyTab" Then
                            t(2) = v(2) : t(3) = v(3) : t(4) = CBool(v(4)) : t(5) = ToInt(v(5))
                        Else
                            t(5) = ToInt(v(2))
                        End If
                        result.Count += 1
                    Next
                Case "DeleteTab", "DeleteAllTabs"
                    result.Count = Tabs.RemoveAll(Function(t) Equal(t(0), v(0)) AndAlso (name = "DeleteAllTabs" OrElse Equal(t(1), v(1))))
                Case "GetDisplayStyles", "GetDisplayStyle"
                    result.Columns = StyleColumns : result.Types = StyleTypes
                    result.Rows.AddRange(Styles.Where(Function(s) Equal(s(0), v(0)) AndAlso (name = "GetDisplayStyles" OrElse Equal(s(1), v(1)))))
                Case "InsertDisplayStyle"
                    NotNull(v, 1)
                    lastDisplayStyleID += 1
                    Styles.Add({CInt(v(0)), lastDisplayStyleID, v(1), v(2)})
                    result.Count = 1
                Case "UpdateDisplayStyle"
                    NotNull(v, 2)
                    For Each s As Object() In Styles.Where(Function(row) Equal(row(0), v(0)) AndAlso Equal(row(1), v(1)))
                        s(2) = v(2) : s(3) = v(3)
                        result.Count += 1
                    Next
                Case Else ' DeleteDisplayStyle, DeleteAllDisplayStyles
                    result.Count = Styles.RemoveAll(Function(s) Equal(s(0), v(0)) AndAlso (name = "DeleteAllDisplayStyles" OrElse Equal(s(1), v(1))))
            End Select
            ' Rows leave the lock as copies, so later writes don't change an answer being sent.
            result.Rows = result.Rows.Select(Function(row) CType(row.Clone(), Object())).ToList()
        End SyncLock
        Return result
    End Function

    ''' <summary>A comparison with a null parameter is never true, as in SQL.</summary>
    Private Shared Function Equal(ByVal column As Object, ByVal value As Object) As Boolean
        Return value IsNot Nothing AndAlso CLng(column) = CLng(value)
    End Function

    Private Shared Function ToInt(ByVal value As Object) As Object
        Return If(value Is Nothing, Nothing, CObj(CInt(value)))
    End Function

    ''' <summary>ORDER BY SortOrder: nulls sort before every number.</summary>
    Private Shared Function SortKey(ByVal row As Object()) As Long
        Return If(row(5) Is Nothing, Long.MinValue, CLng(row(5)))
    End Function

    Private Shared Sub NotNull(ByVal values As Object(), ByVal ParamArray positions As Integer())
        For Each position As Integer In positions
            If values(position) Is Nothing Then Throw New SqlError(515, "Cannot insert the value NULL into a column that does not allow nulls.")
        Next
    End Sub

End Class
