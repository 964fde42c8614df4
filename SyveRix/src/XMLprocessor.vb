Option Compare Text

''' <summary>
''' Exports a table, with its schema, to an XML file the user chooses.
''' </summary>
Public Class XMLprocessor
    ''' <summary>
    ''' Returns True only when the file is written; a cancelled dialog or a write error gives False.
    ''' </summary>
    Public Function StoreTabletoXMLFile(ByVal dt As DataTable) As Boolean
        Using Dialog As New SaveFileDialog
            Dialog.Filter = "XML files (*.xml)|*.xml"
            Dialog.InitialDirectory = Configuration.ReportDirectory
            ' The suggested name is the table name plus ".xml", so a table "Routes" gives
            ' "Routes.xml".
            Dialog.FileName = dt.TableName & ".xml"
            If Dialog.ShowDialog() <> DialogResult.OK Then Return False
            Try
                ' WriteSchema stores the column definitions with the rows, so the types survive
                ' reading back.
                dt.WriteXml(Dialog.FileName, XmlWriteMode.WriteSchema)
                Return True
            Catch ex As Exception
                MsgBox("Error. Cannot write the file " & Dialog.FileName & ". " & ex.Message)
                Return False
            End Try
        End Using
    End Function
End Class
