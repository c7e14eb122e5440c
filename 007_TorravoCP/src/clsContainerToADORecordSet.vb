' Copies a clsContainer's fields and rows into a disconnected ADO Recordset. Convert stores the
' container and the float mode in fields. subCreateFields then appends one recordset column per
' container field, using subGetFieldInfo for type, size and nullability, and opens the recordset.
' subFillData next copies every container row into a new recordset row. The float mode decides
' both the column type and the value written: a currency column for screen use, or a text column
' holding dot-decimal text for files.
Option Strict Off
Option Explicit On

Imports SULibrary
Imports ADODB

Public Class clsContainerToADORecordSet

    ''' <summary>
    ''' Created with the instance; Convert returns this same object.
    ''' </summary>
    Private glbRs As New Recordset
    Private glbContainer As clsContainer
    ''' <summary>
    ''' Largest 32-bit signed value, declared as the size of every text column.
    ''' </summary>
    Const MAX_STR_LENGTH = 2147483647
    Private glbFloatWithComma As Boolean
    ' ---------------------------------------------------------------------------------------
    ' Sub     : Convert
    ' Objetivo: Converte um container em um recordset
    '           Para float tem duas formataçőes, padrăo e com virgula
    '           Padrao  - manda o ponto quando for funçăo que vai para o arquivo
    '           virgula - manda virgula quando for para preencher objetos de tela
    ' ---------------------------------------------------------------------------------------
    Public Function Convert(ByVal parContainer As clsContainer, Optional ByVal parFloatWithComma As Boolean = False) As Recordset
        glbContainer = parContainer
        glbFloatWithComma = parFloatWithComma

        subCreateFields()
        subFillData()

        Convert = glbRs
    End Function

    ' ---------------------------------------------------------------------------------------
    ' Sub     : subCreateFields
    ' Objetivo: cria os campos do rs
    ' ---------------------------------------------------------------------------------------
    Private Sub subCreateFields()
        Dim intLoop As Short
        Dim objCampo As clsContainerField
        Dim glbFieldName As String = ""
        Dim glbFieldSize As Integer
        Dim glbFieldType As ADODB.DataTypeEnum
        Dim glbFieldAtrib As ADODB.FieldAttributeEnum

        ' Container fields are 1-based and are appended in order, so recordset column index equals
        ' container index minus one, which subFillData relies on.
        For intLoop = 1 To glbContainer.FieldCount
            objCampo = glbContainer.Field(intLoop)
            subGetFieldInfo(objCampo, glbFieldName, glbFieldSize, glbFieldType, glbFieldAtrib)
            glbRs.Fields.Append(glbFieldName, glbFieldType, glbFieldSize, glbFieldAtrib)
        Next

        With glbRs
            .CursorType = CursorTypeEnum.adOpenKeyset
            .CursorLocation = CursorLocationEnum.adUseClient       'evita que dê erro quando não tem registro
            .LockType = LockTypeEnum.adLockPessimistic
            ' Opened with no connection, so the recordset is built only from the appended columns;
            ' they must all be appended before Open.
            .Open()
        End With
    End Sub

    ' ---------------------------------------------------------------------------------------
    ' Sub     : subFillData
    ' Objetivo: adiciona os dados nos campos do rs
    ' ---------------------------------------------------------------------------------------
    Private Sub subFillData()
        Dim intLoop As Short

        ' Rewinds so every row is copied whatever the container's position; the container is left
        ' at EOF afterwards.
        glbContainer.MoveFirst()
        Do Until glbContainer.EOF
            glbRs.AddNew()

            For intLoop = 1 To glbContainer.FieldCount
                If glbContainer.Field(intLoop).DataType = enuContainerDataType.eFloat Then
                    If glbFloatWithComma Then
                        glbRs.Fields(intLoop - 1).Value = glbContainer.Field(intLoop).Value
                    Else
                        ' A null float is replaced with 0 in the container itself, so the caller's
                        ' data is changed.
                        If (IsNull(glbContainer.Field(intLoop).Value)) Then
                            glbContainer.Field(intLoop).Value = 0
                        End If

                        ' Zero is written as "0.00"; other values keep CStr's digits with the
                        ' comma swapped, e.g. "1234,5" becomes "1234.5".
                        If glbContainer.Field(intLoop).Value = 0 Then
                            glbRs.Fields(intLoop - 1).Value = "0.00"
                        Else
                            glbRs.Fields(intLoop - 1).Value = Replace(CStr(glbContainer.Field(intLoop).Value), ",", ".")
                        End If
                    End If
                Else
                    glbRs.Fields(intLoop - 1).Value = glbContainer.Field(intLoop).Value
                End If
            Next

            glbContainer.MoveNext()
        Loop

        ' Update is called only when rows were added; an empty container yields an open, empty
        ' recordset.
        If glbRs.RecordCount > 0 Then
            glbRs.Update()
        End If
    End Sub

    ''' <summary>
    ''' Fills the ByRef outputs: every column allows nulls, and size stays 0 except for text
    ''' columns.
    ''' </summary>
    Private Sub subGetFieldInfo(ByVal parField As clsContainerField, ByRef parFieldName As String, ByRef parFieldSize As Integer, ByRef parFieldType As DataTypeEnum, ByRef parFieldAtrib As FieldAttributeEnum)
        parFieldName = parField.Name
        parFieldAtrib = FieldAttributeEnum.adFldMayBeNull
        parFieldSize = 0

        If parField.DataType = enuContainerDataType.eString Then
            parFieldSize = MAX_STR_LENGTH
        End If

        Select Case parField.DataType
            Case enuContainerDataType.eString : parFieldType = DataTypeEnum.adVarChar
            Case enuContainerDataType.eLong : parFieldType = DataTypeEnum.adInteger
            Case enuContainerDataType.eFloat
                ' In comma mode the float is stored as a currency number; otherwise as text so
                ' subFillData controls the decimal separator.
                If glbFloatWithComma Then
                    parFieldType = DataTypeEnum.adCurrency
                Else
                    parFieldType = DataTypeEnum.adVarChar
                    parFieldSize = MAX_STR_LENGTH
                End If
            Case enuContainerDataType.eTime : parFieldType = DataTypeEnum.adDBTime
            Case enuContainerDataType.eDate : parFieldType = DataTypeEnum.adDate
            Case enuContainerDataType.eBoolean : parFieldType = DataTypeEnum.adBoolean
            ' Any other container type becomes a variant column.
            Case Else : parFieldType = DataTypeEnum.adVariant
        End Select
    End Sub

End Class
