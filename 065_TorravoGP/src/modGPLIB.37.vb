' Validates dates typed into masked input controls, checks plain month/year strings, and reads the
' custom description saved for a cdVerba code. Both validators return -1 to accept and 0 to
' reject. ValidaData_Suplementar takes a late-bound control and reads its mask from Mask when it
' is an SUControls.SUMask, otherwise from EditMask(3). On rejection it can show a message and then
' calls supVoltaCampo on the control. VerbaPersonalizada overwrites the shared glbSQL and queries
' the company database named by the global connection settings.
Imports GP.Dominio
Imports SULibrary
Imports VBLibrary
Imports VBLibrary.VB6Methods

Partial Public Module modGPLIB


    ''' <summary>
    ''' Checks the control's text against the range 02/1753 to 01/2512, choosing the parsing by
    ''' mask. parMsg only decides whether the message box appears; rejected input still gets
    ''' supVoltaCampo and 0.
    ''' </summary>
    Function ValidaData_Suplementar(ByVal parData As Object, Optional ByVal parNomeCampo As String = "", Optional ByVal parMsg As Boolean = True) As Short

        ' Blank or whitespace-only names fall back to this label, which appears in every message.
        If Trim(parNomeCampo) = "" Then parNomeCampo = "Mês/Ano"

        ' Starts as accepted; each rejecting branch sets 0 before Exit Function, so reaching the
        ' end means -1.
        ValidaData_Suplementar = -1

        If TypeOf parData Is SUControls.SUMask Then

            If parData.Mask = "MM/YYYY" Then

                'Checa se é Data
                If Not IsDate6("01/" & Format6(parData.Text, "00/0000")) Then
                    ' Text that does not form a date is returned as -1 here, with no message and
                    ' no supVoltaCampo call.
                    ValidaData_Suplementar = -1
                    Exit Function
                    'Checa se é menor que : 02/1753
                ElseIf Val(Format6("01/" & Format6(parData.Text, "00/0000"), "yyyymm")) < 175302 Then
                    If parMsg Then
                        Call supSMsgBox(parNomeCampo & " não pode ser menor que 02/1753 (" & Format6(parData.Text, "00/0000") & ").", 48)
                    End If
                    Call supVoltaCampo(parData)
                    ValidaData_Suplementar = 0
                    Exit Function
                    'Checa se é maior que : 01/2512
                ElseIf Val(Format6("01/" & Format6(parData.Text, "00/0000"), "yyyymm")) > 251201 Then
                    If parMsg Then
                        Call supSMsgBox(parNomeCampo & " não pode ser maior que 01/2512 (" & Format6(parData.Text, "00/0000") & ").", 48)
                    End If
                    Call supVoltaCampo(parData)
                    ValidaData_Suplementar = 0
                    Exit Function
                Else

                    ' Takes the year from the raw text by skipping one leading character when the
                    ' length is 5 and two otherwise. For example, "31753" and "031753" both give
                    ' 1753.
                    If Val(If(Len6(parData.Text) = 5, Mid(parData.Text, 2), Mid(parData.Text, 3))) < 1753 Then
                        If parMsg Then
                            Call supSMsgBox(parNomeCampo & " não pode ser menor que 02/1753 (" & Format6(parData.Text, "00/0000") & ").", 48)
                        End If
                        Call supVoltaCampo(parData)
                        ValidaData_Suplementar = 0
                        Exit Function
                    End If

                End If

            ElseIf parData.Mask = "YYYY" Then
                ' In a YYYY-only field only the lower year limit is checked; there is no upper
                ' limit.
                If Val(parData.Text) < 1753 Then
                    If parMsg Then
                        Call supSMsgBox(parNomeCampo & " não pode ser menor que 1753 (" & parData.Text & ").", 48)
                    End If
                    Call supVoltaCampo(parData)
                    ValidaData_Suplementar = 0
                    Exit Function
                End If
            Else
                ' Empty text under any other SUMask mask is accepted without running
                ' supValidaData.
                If parData.Text = "" Then
                    Exit Function
                End If

                If Not supValidaData(parData, Nothing) Then
                    ValidaData_Suplementar = 0
                    Exit Function
                End If
            End If

        ElseIf parData.EditMask(3) = "MM/YYYY" Then
            ' Same month/year rules as the SUMask branch, but the Format6 result is compared to
            ' the number directly, without Val.
            If Format6("01/" & Format6(parData.Text, "00/0000"), "yyyymm") < 175302 Then
                If parMsg Then
                    Call supSMsgBox(parNomeCampo & " não pode ser menor que 02/1753 (" & Format6(parData.Text, "00/0000") & ").", 48)
                End If
                Call supVoltaCampo(parData)
                ValidaData_Suplementar = 0
                Exit Function
            ElseIf Format6("01/" & Format6(parData.Text, "00/0000"), "yyyymm") > 251201 Then
                If parMsg Then
                    Call supSMsgBox(parNomeCampo & " não pode ser maior que 01/2512 (" & Format6(parData.Text, "00/0000") & ").", 48)
                End If
                Call supVoltaCampo(parData)
                ValidaData_Suplementar = 0
                Exit Function
            Else
                If If(Len6(parData.Text) = 5, Mid(parData.Text, 2), Mid(parData.Text, 3)) < 1753 Then
                    If parMsg Then
                        Call supSMsgBox(parNomeCampo & " não pode ser menor que 02/1753 (" & Format6(parData.Text, "00/0000") & ").", 48)
                    End If
                    Call supVoltaCampo(parData)
                    ValidaData_Suplementar = 0
                    Exit Function
                End If
            End If

        ElseIf parData.EditMask(3) = "YYYY" Then
            If Val(parData.Text) < 1753 Then
                If parMsg Then
                    Call supSMsgBox(parNomeCampo & " não pode ser menor que 1753 (" & parData.Text & ").", 48)
                End If
                Call supVoltaCampo(parData)
                ValidaData_Suplementar = 0
                Exit Function
            End If
        ElseIf parData.EditMask(3) = "DD/MM/YYYY" Then
            ' With a full date mask, the whole text is formatted to yyyymm, so the day plays no
            ' part in the range check.
            If Format6(parData.Text, "yyyymm") < 175302 Then
                If parMsg Then
                    Call supSMsgBox(parNomeCampo & " não pode ser menor que 02/1753 (" & Format6(parData.Text, "mm/yyyy") & ").", 48)
                End If
                Call supVoltaCampo(parData)
                ValidaData_Suplementar = 0
                Exit Function
            ElseIf Format6(parData.Text, "yyyymm") > 251201 Then
                If parMsg Then
                    Call supSMsgBox(parNomeCampo & " não pode ser maior que 01/2512 (" & Format6(parData.Text, "mm/yyyy") & ").", 48)
                End If
                Call supVoltaCampo(parData)
                ValidaData_Suplementar = 0
                Exit Function
            Else
                If Year(parData.Text) < 1753 Then
                    If parMsg Then
                        Call supSMsgBox(parNomeCampo & " não pode ser menor que 02/1753 (" & Format6(parData.Text, "mm/yyyy") & ").", 48)
                    End If
                    Call supVoltaCampo(parData)
                    ValidaData_Suplementar = 0
                    Exit Function
                End If
            End If
        ElseIf parData.Text = "" Then
            Exit Function
        Else
            If Not supValidaData(parData, Nothing) Then
                ValidaData_Suplementar = 0
                Exit Function
            End If
        End If

    End Function

    ''' <summary>
    ''' Expects month in the first two characters and year in the last four, so both "032024" and
    ''' "03/2024" are read as March 2024.
    ''' </summary>
    Function ValidaMesAno(ByVal parData As String) As Short

        ValidaMesAno = -1

        ' Anything shorter than six characters after trimming cannot hold MM plus YYYY.
        If Len6(Trim(parData)) < 6 Then
            ValidaMesAno = 0
            Exit Function

        ElseIf Not IsDate6("01/" & Left(parData, 2) & "/" & Right(parData, 4)) Then
            ValidaMesAno = 0
            Exit Function

        ElseIf Val(Right(parData, 4)) < 1000 Then
            ValidaMesAno = 0
            Exit Function

        End If

    End Function

    ''' <summary>
    ''' Returns "" when the query fails or no row matches.
    ''' </summary>
    Public Function VerbaPersonalizada(ByVal PVerba As Short) As String

        Dim glbrsGeral As DAORecordset

        VerbaPersonalizada = ""

        glbSQL = "SELECT * from PersonalizacaoVerba Where cdVerba = " & PVerba

        ' Not applied to a True (-1) result gives 0, so the block runs only when
        ' supCreateRecordset reports success.
        If (Not supCreateRecordset(glbSQL, _
                                   0, _
                                   glbDataBaseEmpresa, _
                                   glbDatabaseEmpresaODBC, _
                                   RecordsetTypeEnum.Dynaset, _
                                   glbPlataforma, _
                                   glbrsGeral)) = 0 Then

            Dim rsGeral As DAORecordset = glbrsGeral

            With rsGeral

                If Not .EOF Then
                    ' Only the first matching row is read.
                    VerbaPersonalizada = .Fields("dsPersonalizacao").Value
                End If

            End With

            ' Closing happens only when the recordset was opened, which is inside this branch.
            rsGeral.Close()
        End If

    End Function

End Module
