Option Strict On
Option Explicit On

Namespace My

    <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>
    Partial Friend NotInheritable Class MySettings
        Inherits Global.System.Configuration.ApplicationSettingsBase

        Private Shared defaultInstance As MySettings = CType(Global.System.Configuration.ApplicationSettingsBase.Synchronized(New MySettings()), MySettings)

        Public Shared ReadOnly Property [Default]() As MySettings
            Get
                Return defaultInstance
            End Get
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("<?xml version=""1.0"" standalone=""yes""?><xs:schema id=""DataTypes"" xmlns="""" xmlns:xs=""http://www.w3.org/2001/XMLSchema"" xmlns:msdata=""urn:schemas-microsoft-com:xml-msdata""><xs:element name=""DataTypes"" msdata:IsDataSet=""true""><xs:complexType><xs:choice minOccurs=""0"" maxOccurs=""unbounded""><xs:element name=""DataType""><xs:complexType><xs:sequence><xs:element name=""id"" type=""xs:int"" /><xs:element name=""name"" type=""xs:string"" /></xs:sequence></xs:complexType></xs:element></xs:choice></xs:complexType></xs:element></xs:schema>")>
        Public ReadOnly Property datatypes_schema() As String
            Get
                Return CType(Me("datatypes_schema"), String)
            End Get
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("<DataTypes><DataType><id>1</id><name>BIGINT</name></DataType><DataType><id>2</id><name>INT</name></DataType><DataType><id>3</id><name>SMALLINT</name></DataType><DataType><id>4</id><name>TINYINT</name></DataType><DataType><id>5</id><name>BIT</name></DataType><DataType><id>6</id><name>DECIMAL</name></DataType><DataType><id>7</id><name>NUMERIC</name></DataType><DataType><id>8</id><name>MONEY</name></DataType><DataType><id>9</id><name>FLOAT</name></DataType><DataType><id>10</id><name>REAL</name></DataType><DataType><id>11</id><name>DATE</name></DataType><DataType><id>12</id><name>TIME</name></DataType><DataType><id>13</id><name>DATETIME</name></DataType><DataType><id>14</id><name>DATETIME2</name></DataType><DataType><id>15</id><name>CHAR</name></DataType><DataType><id>16</id><name>VARCHAR</name></DataType><DataType><id>17</id><name>NCHAR</name></DataType><DataType><id>18</id><name>NVARCHAR</name></DataType><DataType><id>19</id><name>TEXT</name></DataType><DataType><id>20</id><name>NTEXT</name></DataType><DataType><id>21</id><name>BINARY</name></DataType><DataType><id>22</id><name>VARBINARY</name></DataType><DataType><id>23</id><name>UNIQUEIDENTIFIER</name></DataType><DataType><id>24</id><name>XML</name></DataType></DataTypes>")>
        Public ReadOnly Property datatypes_data() As String
            Get
                Return CType(Me("datatypes_data"), String)
            End Get
        End Property
    End Class
End Namespace

Namespace My

    <Global.Microsoft.VisualBasic.HideModuleNameAttribute(),
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>
    Friend Module MySettingsProperty

        <Global.System.ComponentModel.Design.HelpKeywordAttribute("My.Settings")>
        Friend ReadOnly Property Settings() As Global.My.MySettings
            Get
                Return Global.My.MySettings.Default
            End Get
        End Property
    End Module
End Namespace
