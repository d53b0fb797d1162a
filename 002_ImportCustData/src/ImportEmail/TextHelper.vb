' Reads a delimited text file into a two-dimensional string array. DelimitedSplit breaks each line
' on the single Delimiter character and trims every piece, and Retrieve stores each line as one
' column. FileName and Delimiter must be set before Retrieve is called.
Namespace ImportEmail
    Public Class TextHelper
        Public Property FileName() As String
        Public Property Delimiter() As Char
        Private Function DelimitedSplit(ByVal line As String) As String()
            Dim splitValue As String()
            Dim delim(0) As Char
            delim(0) = Delimiter
            splitValue = line.Split(delim)
            For i As Integer = 0 To splitValue.Length - 1
                splitValue(i) = splitValue(i).Trim()
            Next
            Return splitValue
        End Function

        Friend Function Retrieve() As String(,)
            Dim rowCount As Integer = 0
            Dim REC As String()
            Dim strBuff As String
            Dim strValue As String
            Dim ary(,) As String
            Dim ColCount As Integer
            ' A missing file throws here, outside the Try, so the error reaches the caller instead
            ' of the message box.
            Dim sr As New System.IO.StreamReader(FileName, System.Text.Encoding.Default)
            Try
                While sr.Peek <> -1
                    strBuff = sr.ReadLine()
                    REC = DelimitedSplit(strBuff)
                    ' The first line's field count fixes the size of the first dimension for the
                    ' whole file.
                    If rowCount = 0 Then
                        rowCount = REC.Length
                    End If

                    ' ReDim Preserve can grow only the last dimension, so each line adds a column.
                    ' Example: "a,b,c" then "d,e" gives ary(0..2,0) = a,b,c and ary(0..1,1) = d,e,
                    ' with ary(2,1) left Nothing. Fields past the first line's count are dropped.
                    ReDim Preserve ary(rowCount - 1, ColCount)
                    For i As Integer = 0 To CInt(IIf(rowCount > REC.Length, REC.Length - 1, rowCount - 1))
                        strValue = REC(i).Trim
                        ary(i, ColCount) = strValue
                    Next
                    ColCount += 1
                End While
            Catch ex As Exception
                MessageBox.Show(ex.Message)
            Finally
                sr.Close()
            End Try
            ' An empty file returns Nothing. After a read error it returns the columns filled so
            ' far.
            Return ary
        End Function
    End Class
End Namespace
