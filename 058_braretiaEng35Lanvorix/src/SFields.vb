''' <summary>
''' Field list of a dataset (IDatasetPT, IDatasetRT, IDatasetGS): one entry per field, written as
''' direction and "_", the name without its I/O letter, and a type letter, e.g. "O_V2wD".
''' </summary>
Friend Class SFields
    Private mlFields As New List(Of String)

    ''' <summary>
    ''' Reads the public fields of the dataset class of the mode (PT, RT, GS).
    ''' </summary>
    Public Sub CreateFields(ByVal sMode As String)
        Dim oType As Type = Nothing
        Select Case sMode
            Case "PT"
                oType = GetType(IDatasetPT)
            Case "RT"
                oType = GetType(IDatasetRT)
            Case "GS"
                oType = GetType(IDatasetGS)
        End Select
        mlFields.Clear()
        For Each oField As System.Reflection.FieldInfo In oType.GetFields()
            Dim sType As String
            Select Case Type.GetTypeCode(oField.FieldType)
                Case TypeCode.Double
                    sType = "D"
                Case TypeCode.Decimal
                    sType = "M"
                Case TypeCode.Int32
                    sType = "I"
                Case TypeCode.Boolean
                    sType = "B"
                Case TypeCode.String
                    sType = "S"
                Case Else
                    sType = "V"
            End Select
            mlFields.Add(oField.Name.Substring(0, 1) & "_" & oField.Name.Substring(1) & sType)
        Next
    End Sub

    ''' <summary>
    ''' The output fields, joined by ";".
    ''' </summary>
    Public Function DataString(ByVal sMode As String) As String
        Return String.Join(";", mlFields.Where(Function(s) s.StartsWith("O_")))
    End Function

    ''' <summary>
    ''' All fields whose entry starts with sFilter ("" for all), joined by ";".
    ''' </summary>
    Public Function FieldsString(ByVal sFilter As String) As String
        Return String.Join(";", mlFields.Where(Function(s) s.StartsWith(sFilter)))
    End Function
End Class
