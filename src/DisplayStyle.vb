' Holds one display style record for a module: its identifier, the style text and free-form notes,
' each behind a read-write property. AccordionTabController fills it from database rows and reads
' it back for insert, update and delete calls.
Imports DotNetNuke

#Region " DisplayStyle Class "
Public Class DisplayStyle

    Dim intModuleID As Integer
    Dim intDisplayStyleID As Integer
    Dim strDisplayStyle As String
    Dim strDisplayStyleNotes As String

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

    Public Property DisplayStyleID() As Integer
        Get
            Try

                Return intDisplayStyleID

            Catch ex As Exception

                Return 0

            End Try
        End Get
        Set(ByVal Value As Integer)
            Try

                intDisplayStyleID = Value

            Catch ex As Exception

            End Try
        End Set
    End Property

    ''' <summary>
    ''' ItemID reads and writes the same field as DisplayStyleID, so setting ItemID to 5 makes
    ''' DisplayStyleID 5 as well.
    ''' </summary>
    Public Property ItemID() As Integer
        Get
            Try

                Return intDisplayStyleID

            Catch ex As Exception

                Return 0

            End Try
        End Get
        Set(ByVal Value As Integer)
            Try

                intDisplayStyleID = Value

            Catch ex As Exception

            End Try
        End Set
    End Property

    Public Property DisplayStyle() As String

        Get

            Try

                ' Trimming on both set and get means "  Blue  " is stored and returned as "Blue".
                ' VB's Trim returns an empty string for Nothing, so an unset style reads as an
                ' empty string.
                Return Trim(strDisplayStyle)

            Catch ex As Exception

                Return ""

            End Try

        End Get

        Set(ByVal Value As String)

            Try

                strDisplayStyle = Trim(Value)

            Catch ex As Exception

            End Try

        End Set

    End Property

    Public Property DisplayStyleNotes() As String

        Get

            Try

                ' Notes are kept exactly as given, without trimming, and read as Nothing until
                ' set.
                Return strDisplayStyleNotes

            Catch ex As Exception

                Return ""

            End Try

        End Get

        Set(ByVal Value As String)

            Try

                strDisplayStyleNotes = Value

            Catch ex As Exception

            End Try

        End Set

    End Property

End Class
#End Region
