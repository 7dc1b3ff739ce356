Namespace GalteZa

    ''' <summary>An SQL column type: its name and, where the type takes one, its length (or precision) and scale.</summary>
    Public Structure StructSQLDataType

        Public DataType As String
        ''' <summary>0: the type takes no length; -1: the type's largest length (MAX).</summary>
        Public DataLength As Integer
        Public DataScale As Integer

        ''' <summary>The type as a column definition writes it, e.g. NVARCHAR(255), DECIMAL(38,10), NVARCHAR(MAX).</summary>
        Public Overrides Function ToString() As String
            If DataLength = 0 Then Return DataType
            Return DataType & "(" & If(DataLength < 0, "MAX", DataLength & If(DataScale > 0, "," & DataScale, "")) & ")"
        End Function

    End Structure

End Namespace
