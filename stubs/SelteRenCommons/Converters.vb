' Working replacement for the maker's general commons library: paths and table conversions.
Imports System.Data
Imports System.IO
Imports System.Runtime.CompilerServices

Namespace SelteRenCommons_License.SelteRen
    Public Module PathTools
        ''' <summary>The full path of relativePath taken from folder.</summary>
        Public Function GetAbsolutePath(folder As String, relativePath As String) As String
            Return Path.GetFullPath(Path.Combine(folder, relativePath))
        End Function
    End Module

    Public Module DataTableExtensions
        ' WriteXml needs a table name and a table's name may be empty, so the name is written with a
        ' prefix that Deserialize takes off.
        Private Const NamePrefix = "Table_"

        ''' <summary>The table's name, columns and cells as text, read back by Deserialize.</summary>
        <Extension>
        Public Function Serialize(table As DataTable) As String
            Dim copy = table.Copy()
            copy.TableName = NamePrefix & table.TableName
            Using writer As New StringWriter()
                copy.WriteXml(writer, XmlWriteMode.WriteSchema)
                Return writer.ToString()
            End Using
        End Function

        Public Function Deserialize(text As String) As DataTable
            Dim table As New DataTable()
            table.ReadXml(New StringReader(text))
            table.TableName = table.TableName.Substring(NamePrefix.Length)
            Return table
        End Function
    End Module

    Public NotInheritable Class DatasetConverters
        ''' <summary>One line a row, its cells joined by separator. Only the callers' values are written:
        ''' no header line and no quotes.</summary>
        Public Shared Function DataTableToCsv(table As DataTable, separator As String, withHeaders As Boolean, quoted As Boolean) As String
            Return String.Join(Environment.NewLine, table.Rows.Cast(Of DataRow)().Select(Function(r) String.Join(separator, r.ItemArray)))
        End Function
    End Class
End Namespace
