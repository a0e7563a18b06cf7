Option Strict Off
Option Explicit On

''' <summary>
''' Typed DataSet of the vwcContacts query: the single xContacts table, holding the
''' columns its adapter loads. The table has no key.
''' </summary>
<Serializable()> _
Public Class vwcContactsDataSet
    Inherits DataSet

    ''' <summary>
    ''' Set once in InitClass and returned by xContacts.
    ''' </summary>
    Private tablexContacts As xContactsDataTable

    Public ReadOnly Property xContacts() As xContactsDataTable
        Get
            Return Me.tablexContacts
        End Get
    End Property

    Public Sub New()
        MyBase.New()
        ' InitClass runs after the base constructor, so the table exists before a caller gets the
        ' set.
        Me.InitClass()
    End Sub

    Private Sub InitClass()
        Me.DataSetName = "vwcContactsDataSet"
        ' The XML this set reads and writes is qualified by this namespace. XML written under
        ' another namespace does not map onto xContacts.
        Me.Namespace = "http://www.tempuri.org/vwcContacts"
        Me.tablexContacts = New xContactsDataTable()
        Me.Tables.Add(Me.tablexContacts)
    End Sub

    <Serializable()> _
    Public Class xContactsDataTable
        Inherits DataTable
        Implements System.Collections.IEnumerable

        Public Sub New()
            MyBase.New()
            Me.TableName = "xContacts"
            ' The table name is set before InitClass adds the columns.
            Me.InitClass()
        End Sub

        Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property

        ''' <summary>
        ''' Zero-based typed access. The cast holds because NewRowFromBuilder creates every row.
        ''' </summary>
        Public Default ReadOnly Property Item(ByVal index As Integer) As xContactsRow
            Get
                Return CType(Me.Rows(index), xContactsRow)
            End Get
        End Property

        Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            Return Me.Rows.GetEnumerator()
        End Function

        Public Function NewxContactsRow() As xContactsRow
            Return CType(Me.NewRow(), xContactsRow)
        End Function

        Public Sub AddxContactsRow(ByVal row As xContactsRow)
            Me.Rows.Add(row)
        End Sub

        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            Return New xContactsRow(builder)
        End Function

        Protected Overrides Function GetRowType() As System.Type
            Return GetType(xContactsRow)
        End Function

        Private Sub InitClass()
            ' Columns.Add(name, type) creates each column with default settings. ContactID is at
            ' ItemArray index 0 and ContactEmail at index 6. Reusing a name throws
            ' DuplicateNameException.
            Me.Columns.Add("ContactID", GetType(Long))
            Me.Columns.Add("ContactFirstName", GetType(String))
            Me.Columns.Add("ContactLastName", GetType(String))
            Me.Columns.Add("DepartmentName", GetType(String))
            Me.Columns.Add("ContactPhone1", GetType(String))
            Me.Columns.Add("ContactMobile", GetType(String))
            Me.Columns.Add("ContactEmail", GetType(String))
        End Sub
    End Class

    Public Class xContactsRow
        Inherits DataRow

        ''' <summary>
        ''' Unlike the other row classes, this one stores no typed table reference. Me.Table still
        ''' returns the owning table.
        ''' </summary>
        Friend Sub New(ByVal rb As DataRowBuilder)
            MyBase.New(rb)
        End Sub
    End Class
End Class
