' Keeps an ordered list of AccordionTab objects over CollectionBase in insertion order. When the
' controller fills it, that order is the reader's row order.
#Region " AccordionTabs Collection "
Public Class AccordionTabs
    Inherits System.Collections.CollectionBase

    Public Sub Add(ByVal TabToAdd As AccordionTab)

        Try

            List.Add(TabToAdd)

        Catch ex As Exception
        End Try

    End Sub

    Public Sub Remove(ByVal IndexOfTabToRemove As Integer)

        Try

            ' Indexes outside 0 to Count - 1 throw into the local Catch, so the list stays
            ' unchanged and the caller sees no error.
            If IndexOfTabToRemove > Count - 1 Or IndexOfTabToRemove < 0 Then
                Throw New Exception("An invalid index was given for the Tab to remove.")
            Else
                List.RemoveAt(IndexOfTabToRemove)
            End If

        Catch ex As Exception
        End Try

    End Sub

    Default Public ReadOnly Property Item(ByVal IndexOfTabToRetrieve As Integer) As AccordionTab

        Get

            Try

                ' With three tabs, Item(3) or Item(-1) returns Nothing, so callers must check the
                ' result.
                If IndexOfTabToRetrieve > Count - 1 Or IndexOfTabToRetrieve < 0 Then
                    Throw New Exception("An invalid index was given for the Tab to retrieve.")
                Else
                    Return List(IndexOfTabToRetrieve)
                End If

            Catch ex As Exception
                Return Nothing
            End Try

        End Get

    End Property

End Class
#End Region
