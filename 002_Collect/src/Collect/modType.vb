' Plain data classes for a collection's field definitions, field images, records and database
' entries. The backup form copies a lookup file for each field whose Lookup is set, and scans each
' record's Fields for image file names.
Namespace Collect
Public Class FieldDefinition
    Public Name As String
    Public PluralName As String
    Public Lookup As Boolean
    Public AllowMultiple As Boolean
    ''' <summary>
    ''' The backup compares this with "image" to pick the fields whose record values are image file
    ''' names.
    ''' </summary>
    Public Type As String
    Public Len As Integer
    Public DisplayOrder
    Public DisplayPage As Integer
    Public DisplayColumn As Integer
    Public DisplayName As String
    Public StatusMessage As String
    Public Defaults As String
    Public UpperCase As Boolean
    Public Required As Boolean
    Public Searchable As Boolean
    Public ImageIndex As Integer
End Class
Public Class FieldImage
    Public oBitmap As Image
    Public ImageIndex As Integer = -1
    Public Filename As String = ""
    Public Extension As String = ""
    Public CopyFromTempRequired As Boolean = False
End Class
Public Class DataRecord
    Implements IComparable
    Public Name As String
    Public SortKey As String
    ''' <summary>
    ''' The backup reads each item as a "name=value" string and matches the name part
    ''' case-insensitively.
    ''' </summary>
    Public Fields As ArrayList
    ''' <summary>
    ''' Orders records by upper-cased SortKey, so "apple" sorts before "Banana" because "APPLE" is
    ''' compared with "BANANA".
    ''' </summary>
    Public Function CompareTo(ByVal obj As Object) As Integer Implements System.IComparable.CompareTo
        Dim record2 As DataRecord = CType(obj, DataRecord)
        If UCase(record2.SortKey) < UCase(SortKey) Then
            CompareTo = 1
        ElseIf UCase(record2.SortKey) > UCase(SortKey) Then
            CompareTo = -1
        Else
            CompareTo = 0
        End If
    End Function
End Class
Public Class DatabaseDefinition
    Public Name As String = ""
    Public Path As String = ""
    Public BackupPath As String = ""
End Class
End Namespace
