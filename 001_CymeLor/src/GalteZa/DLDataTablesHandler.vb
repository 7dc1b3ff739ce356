Imports System.IO

Namespace GalteZa

    ''' <summary>Turns a DataTable's XML schema and rows, kept as text, back into a DataTable.</summary>
    Public Class DLDataTablesHandler

        Public Structure structXmlSchemaData
            Public xmlSchema As String
            Public xmlData As String
        End Structure

        ''' <summary>The first table that xmlSchema describes, filled with the rows of xmlData.</summary>
        Public Function XMLTextToDataTable(xmlSchemaData As structXmlSchemaData) As DataTable
            Dim ds As New DataSet
            Using schema As New StringReader(xmlSchemaData.xmlSchema)
                ds.ReadXmlSchema(schema)
            End Using
            Using data As New StringReader(xmlSchemaData.xmlData)
                ds.ReadXml(data, XmlReadMode.IgnoreSchema)
            End Using
            Return ds.Tables(0)
        End Function

    End Class

End Namespace
