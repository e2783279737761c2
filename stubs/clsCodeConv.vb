' Stand-in for the code table class of the JV-Data kit (clsCodeConv), which cannot be had here.
' It reads CodeTable.csv, one row a code: table code, code, then the name columns 1, 2, 3, ...
Public Class clsCodeConv
    Private rows As New List(Of String())
    Private tableFile As String

    ''' <summary>Setting the file name loads the table.</summary>
    Public Property FileName As String
        Get
            Return tableFile
        End Get
        Set(ByVal value As String)
            tableFile = value
            rows.Clear()
            For Each line As String In File.ReadAllLines(value, System.Text.Encoding.UTF8)
                rows.Add(line.Split(","c))
            Next
        End Set
    End Property

    ''' <summary>The name in the given column of table code for key; empty when there is none.</summary>
    Public Function GetCodeName(ByVal code As String, ByVal key As String, ByVal column As String) As String
        For Each row As String() In rows
            If row.Length > 1 + CInt(column) AndAlso row(0) = code AndAlso row(1) = key Then Return row(1 + CInt(column))
        Next
        Return ""
    End Function
End Class
