' Keeps an ordered, index-addressed list of DisplayStyle objects over CollectionBase, mirroring
' AccordionTabs: adding is typed, and bad indexes are absorbed rather than raised.
#Region " DisplayStyles Collection "
Public Class DisplayStyles
    Inherits System.Collections.CollectionBase

    Public Sub Add(ByVal DisplayStyleToAdd As DisplayStyle)

        Try

            List.Add(DisplayStyleToAdd)

        Catch ex As Exception
        End Try

    End Sub

    Public Sub Remove(ByVal IndexOfDisplayStyleToRemove As Integer)

        Try

            ' Indexes outside 0 to Count - 1 throw into the local Catch, so Remove leaves the list
            ' unchanged without telling the caller.
            If IndexOfDisplayStyleToRemove > Count - 1 Or IndexOfDisplayStyleToRemove < 0 Then
                Throw New Exception("An invalid index was given for the Display Style to remove.")
            Else
                List.RemoveAt(IndexOfDisplayStyleToRemove)
            End If

        Catch ex As Exception
        End Try

    End Sub

    Default Public ReadOnly Property Item(ByVal IndexOfDisplayStyleToRetrieve As Integer) As DisplayStyle

        Get

            Try

                ' With two styles, index 2 or -1 yields Nothing instead of an exception.
                If IndexOfDisplayStyleToRetrieve > Count - 1 Or IndexOfDisplayStyleToRetrieve < 0 Then
                    Throw New Exception("An invalid index was given for the Display Style to retrieve.")
                Else
                    Return List(IndexOfDisplayStyleToRetrieve)
                End If

            Catch ex As Exception
                Return Nothing
            End Try

        End Get

    End Property

End Class
#End Region
