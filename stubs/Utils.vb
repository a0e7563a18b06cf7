' Stand-in for the data-access runtime's helper classes: string,
' date and row helpers, statement modes and the runtime's message texts.
Imports System.Globalization

Namespace Deklarit.Utils

    Public NotInheritable Class StringUtil

        ' Compares two values as strings, ignoring trailing blanks; DBNull and Nothing count as "".
        Public Shared Function ObjectStringEquals(value1 As Object, value2 As Object) As Boolean
            Return String.Equals(AsText(value1).TrimEnd(" "c), AsText(value2).TrimEnd(" "c), StringComparison.Ordinal)
        End Function

        Public Shared Function RTrim(value As String) As String
            If value Is Nothing Then Return ""
            Return value.TrimEnd(" "c)
        End Function

        Public Shared Function PadRight(value As String, length As Integer, pad As String) As String
            Return If(value, "").PadRight(length, pad(0))
        End Function

        ' The number with the given decimals, right-aligned in a field of the given length.
        Public Shared Function Str(value As Decimal, length As Integer, decimals As Integer) As String
            Return Math.Round(value, decimals).ToString("F" & decimals.ToString(CultureInfo.InvariantCulture), CultureInfo.InvariantCulture).PadLeft(length)
        End Function

        Public Shared Function StringReplace(value As String, oldValue As String, newValue As String) As String
            Return If(value, "").Replace(oldValue, newValue)
        End Function

        Private Shared Function AsText(value As Object) As String
            If value Is Nothing OrElse Convert.IsDBNull(value) Then Return ""
            Return Convert.ToString(value, CultureInfo.InvariantCulture)
        End Function

    End Class

    Public NotInheritable Class DateTimeUtil

        ' Compares the date parts only; DBNull and Nothing count as Date.MinValue.
        Public Shared Function ObjectDateEquals(value1 As Object, value2 As Object) As Boolean
            Return AsDate(value1).Date = AsDate(value2).Date
        End Function

        Public Shared Function ObjectDateTimeEquals(value1 As Object, value2 As Object) As Boolean
            Return AsDate(value1) = AsDate(value2)
        End Function

        ' A date keeps its date part only; DBNull and other values pass through unchanged.
        Public Shared Function ResetTimeObject(value As Object) As Object
            If TypeOf value Is Date Then Return CDate(value).Date
            Return value
        End Function

        Public Shared Function ResetMillisecondsObject(value As Object) As Object
            If TypeOf value Is Date Then
                Dim d As Date = CDate(value)
                Return d.AddTicks(-(d.Ticks Mod TimeSpan.TicksPerSecond))
            End If
            Return value
        End Function

        Private Shared Function AsDate(value As Object) As Date
            If TypeOf value Is Date Then Return CDate(value)
            Return Date.MinValue
        End Function

    End Class

    Public NotInheritable Class DataSetUtil

        ' A detached row of the same table holding the row's original values, so a deleted row's
        ' key and values can still be read.
        Public Shared Function CloneOriginalDataRow(row As DataRow) As DataRow
            Dim copy As DataRow = row.Table.NewRow()
            For Each column As DataColumn In row.Table.Columns
                copy(column) = row(column, DataRowVersion.Original)
            Next
            Return copy
        End Function

    End Class

    Public NotInheritable Class Mode

        Public Const [Select] As StatementType = StatementType.Select
        Public Const Delete As StatementType = StatementType.Delete

        Public Shared Function FromRowState(state As DataRowState) As StatementType
            Select Case state
                Case DataRowState.Added
                    Return StatementType.Insert
                Case DataRowState.Modified
                    Return StatementType.Update
                Case DataRowState.Deleted
                    Return StatementType.Delete
                Case Else
                    Return StatementType.Select
            End Select
        End Function

    End Class

    ' The runtime's messages, by key; each takes the table name as {0} where it names one.
    Public Class ResourceManager
        Inherits System.Resources.ResourceManager

        Private Shared ReadOnly m_Instance As New ResourceManager()

        Private ReadOnly m_Messages As New Dictionary(Of String, String) From {
            {"inex", "{0} does not exist."},
            {"lock", "{0} is locked by another user."},
            {"waschg", "{0} was changed by another user since it was read."},
            {"del", "Cannot delete: {0} still refers to this record."},
            {"refinterror", "A referenced record does not exist."},
            {"nulldset", "The DataSet is Nothing."}
        }

        Public Shared ReadOnly Property Instance As ResourceManager
            Get
                Return m_Instance
            End Get
        End Property

        Public Overrides Function GetString(name As String) As String
            Return GetString(name, Nothing)
        End Function

        Public Overrides Function GetString(name As String, culture As CultureInfo) As String
            Dim text As String = Nothing
            m_Messages.TryGetValue(name, text)
            Return text
        End Function

    End Class

End Namespace
