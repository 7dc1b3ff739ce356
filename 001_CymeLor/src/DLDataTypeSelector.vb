' Fills a data type combo box on a form, either from a fixed list of .NET types converted to SQL
' types or from an XML table kept in application settings. The form's Load event uses the
' settings-based list. The older routine also preselects the entry matching CurrentDataType and
' shows its length.
Imports System.Data

Imports GalteZa
Imports GalteZa.Common

Imports GalteZa.SqlLib
Imports GalteZa.SQLLibConnectionSettings

Public Class DLDataTypeSelector
    Public Property ServerType As Server_Type_Enum = Server_Type_Enum.MS_SQL_Server
    Public Property CurrentDataType As New StructSQLDataType
    Dim dtDataTypes As New DataTable
    ''' <summary>
    ''' Converts each .NET type name to a SQL type for ServerType (size 255), adds it to the combo,
    ''' and selects the entry whose name matches CurrentDataType.
    ''' </summary>
    Public Sub fillDataTypeValuesOld()
        Dim pos As Integer = 0

        Dim lstDataTypes As New List(Of String)
        lstDataTypes.Add("System.Int16")
        lstDataTypes.Add("System.Int32")
        lstDataTypes.Add("System.Int64")
        lstDataTypes.Add("System.DateTime")
        lstDataTypes.Add("System.String")

        Dim sql As New SqlLib
        sql.Settings.Server_Type = Me.ServerType
        Dim sqlDataType As New StructSQLDataType
        ' Defaults to NVARCHAR of length 255 when no type is set.
        If Me.CurrentDataType.DataType Is Nothing Then
            Me.CurrentDataType = New StructSQLDataType With {.DataType = "NVARCHAR", .DataLength = 255}
        End If

        For Each dt As String In lstDataTypes
            sqlDataType = sql.ConvertDataTableTypeToSQLTypeAndSize(dt, 255)
            pos = cboDataTypes.Items.Add(sqlDataType.DataType)
            ' Only type names are compared; the shown length comes from CurrentDataType rather
            ' than from the conversion.
            If sqlDataType.DataType = Me.CurrentDataType.DataType Then
                cboDataTypes.SelectedIndex = pos
                sqlDataType.DataLength = Me.CurrentDataType.DataLength
                txtDataLength.Text = sqlDataType.DataLength
            End If
        Next

    End Sub

    Public Sub fillDataTypeValues()

        Dim xmlTextConversionHandler = New DLDataTablesHandler
        Dim xmlSchema As New DLDataTablesHandler.structXmlSchemaData
        xmlSchema.xmlSchema = My.Settings.datatypes_schema.ToString
        xmlSchema.xmlData = My.Settings.datatypes_data.ToString
        ' Rebuilds the table from the schema and data text stored in settings.
        dtDataTypes = xmlTextConversionHandler.XMLTextToDataTable(xmlSchema)

        xmlTextConversionHandler = Nothing

        Dim dr As DataRow = Nothing

        For i = 0 To dtDataTypes.Rows.Count - 1
            dr = dtDataTypes.Rows(i)
            ' Column index 1 of each row supplies the displayed name.
            cboDataTypes.Items.Add(dr.Item(1))
        Next

    End Sub

    Private Sub DLDataTypeSelector_Load(sender As Object, e As EventArgs) Handles Me.Load
        fillDataTypeValues()
    End Sub
End Class
