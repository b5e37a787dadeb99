' Stand-in for the data library Vista.Data and its SQL Server database. The database is a
' DataSet XML file, named by the line DataFile=... of <AppId>.ini in the application's base
' folder. Only the statement form SELECT [TOP n] * FROM table [WHERE filter] is read.
Imports System.Data
Imports System.IO
Imports System.Text.RegularExpressions

Namespace Data

    Public Class DCEngine
        Implements IDisposable

        Public Property UseINI As Boolean
        Public Property AppId As String

        ''' <summary>
        ''' Assigns the matching rows to List. On any failure the error is logged and False returned.
        ''' </summary>
        Public Function GetList(ByVal Sql As String, ByRef List As DCList) As Boolean
            Try
                Dim query As Match = Regex.Match(Sql.Trim(), "^SELECT\s+(?:TOP\s+(\d+)\s+)?\*\s+FROM\s+(\w+)(?:\s+WHERE\s+(.+))?$", RegexOptions.IgnoreCase)
                If Not query.Success Then Throw New NotSupportedException("Unsupported statement: " & Sql)

                Dim database As New DataSet()
                database.ReadXml(Path.Combine(AppContext.BaseDirectory, ReadDataFileName()))
                Dim table As DataTable = database.Tables(query.Groups(2).Value)
                If table Is Nothing Then Throw New ArgumentException("No such table: " & query.Groups(2).Value)

                Dim rows As IEnumerable(Of DataRow) = table.Select(query.Groups(3).Value)
                If query.Groups(1).Success Then rows = rows.Take(CInt(query.Groups(1).Value))
                List = New DCList(rows.ToArray())
                Return True
            Catch ex As Exception
                Common.Config.LogMessage("DCEngine", ex.ToString, Nothing)
                Return False
            End Try
        End Function

        Private Function ReadDataFileName() As String
            If Not UseINI Then Throw New NotSupportedException("Only UseINI connections are supported.")
            For Each line As String In File.ReadAllLines(Path.Combine(AppContext.BaseDirectory, AppId & ".ini"))
                If line.StartsWith("DataFile=") Then Return line.Substring("DataFile=".Length).Trim()
            Next
            Throw New InvalidDataException(AppId & ".ini has no DataFile line.")
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub

    End Class

    Public Class DCList

        Private ReadOnly _Rows() As DataRow
        Private _Index As Integer = -1

        Friend Sub New(ByVal Rows() As DataRow)
            _Rows = Rows
        End Sub

        Public ReadOnly Property RowCount As Integer
            Get
                Return _Rows.Length
            End Get
        End Property

        ''' <summary>
        ''' The first call moves onto the first row. Returns False past the last row.
        ''' </summary>
        Public Function MoveNext() As Boolean
            _Index += 1
            Return _Index < _Rows.Length
        End Function

        Public Function FieldValueNoNull(ByVal Column As String) As String
            Return _Rows(_Index)(Column).ToString()
        End Function

    End Class

End Namespace
