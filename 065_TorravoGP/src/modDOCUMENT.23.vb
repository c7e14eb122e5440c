' Builds text and numeric values for document fields from the company databases. CI_CNPJ and
' CI_CNPJ_N take the branch code for row parIndice of glbMatrizSnapShot, read that branch together
' with the company, and format a registration number according to tpInscricao. CI_VALORFICHA
' follows a formatter field through its list of pay items and nets their amounts in
' FichaFinanceira for the current employee, contract and reference date. All three build their
' queries in the shared glbSQL, so each call overwrites whatever an earlier caller left there.
Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports SULibrary

Partial Public Module modDOCUMENT
    
    ''' <summary>
    ''' Returns an empty string when the branch is not found or tpInscricao matches no branch below.
    ''' When parOpcao is neither "CI_CNPJ" nor "CI_CNPJ_F", type 1 also gives an empty string.
    ''' </summary>
    Function CI_CNPJ(ByVal parIndice As Object, ByVal parOpcao As Object, ByVal parNrQuery As Short) As String

        Dim wStr As String = ""

        'C Ó DIGO PARA PEGAR UM CAMPO DE TEXTO DA FILIAL E TABELA DE ITENS OU ESTÁTICA DA EMPRESA
        glbSQL = "Select Filial.*, Empresa.*, Empresa.nrInscricao as EnrInscricao, Filial.nrInscricao as FnrInscricao FROM Filial, Empresa " & _
                 "where Filial.cdFilial = " & glbMatrizSnapShot(parIndice)("cdFilial").Value
        Dim rs As DAORecordset
        If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TIPO_SOMENTE_LEITURA, glbPlataforma, rs)) = 0 Then
            If rs.EOF Then
                wStr = ""
                rs.Close()
            Else
                ' With no type set, the company number is returned exactly as stored, without
                ' padding or mask.
                If IsNullOrZero(rs("tpInscricao").Value) Then
                    wStr = rs("EnrInscricao").Value
                ElseIf rs("tpInscricao").Value = 1 Then
                    If parOpcao = "CI_CNPJ" Then
                        ' The company number is zero-padded to 14 digits and its first 8 digits
                        ' are kept. The first 6 characters of the branch number are masked as
                        ' "0000-00" and added after a "/", and the whole string goes through the
                        ' dotted mask.
                        wStr = VB6Methods.Format6(Mid(VB6Methods.Format6(rs("EnrInscricao").Value, "00000000000000", 0, 0), 1, 8) & "/" & VB6Methods.Format6(Mid(rs("FnrInscricao").Value, 1, 6), "0000-00", 0, 0), "000\.000\.000/0000-00", 0, 0)
                    ElseIf parOpcao = "CI_CNPJ_F" Then
                        ' Gives 8 company digits followed by 6 branch digits, which makes 14 plain
                        ' digits. For example, "12345678" and branch "000199" give
                        ' "12345678000199".
                        wStr = VB6Methods.Format6(Mid(VB6Methods.Format6(rs("EnrInscricao").Value, "00000000000000", 0, 0), 1, 8) & VB6Methods.Format6(Mid(rs("FnrInscricao").Value, 1, 6), "000000", 0, 0), "00000000000000", 0, 0)
                    End If
                ElseIf rs("tpInscricao").Value = 2 Then
                    ' Types 2 and 3 give the company number zero-padded to 14 digits, with no
                    ' punctuation.
                    wStr = VB6Methods.Format6(rs("EnrInscricao").Value, "00000000000000", 0, 0)
                ElseIf rs("tpInscricao").Value = 3 Then
                    wStr = VB6Methods.Format6(rs("EnrInscricao").Value, "00000000000000", 0, 0)
                ElseIf rs("tpInscricao").Value = 4 Then
                    wStr = VB6Methods.Format6(rs("EnrInscricao").Value, "000\.000\.000-00", 0, 0)
                End If

                rs.Close()
            End If
        End If

        CI_CNPJ = wStr
    End Function

    ''' <summary>
    ''' Runs the same query and follows the same type rules as CI_CNPJ. Only the "CI_CNPJ_N" option
    ''' of type 1 is handled, and the punctuation is built from substrings instead of a single mask.
    ''' </summary>
    Function CI_CNPJ_N(ByVal parIndice As Object, ByVal parOpcao As Object, ByVal parNrQuery As Short) As String

        Dim wEnrInscricao As String = ""
        Dim wStr As String = ""

        wStr = ""

        'C Ó DIGO PARA PEGAR UM CAMPO DE TEXTO DA FILIAL E TABELA DE ITENS OU ESTÁTICA DA EMPRESA
        glbSQL = "Select Filial.*, Empresa.*, Empresa.nrInscricao as EnrInscricao, Filial.nrInscricao as FnrInscricao FROM Filial, Empresa " & _
                 "where Filial.cdFilial = " & glbMatrizSnapShot(parIndice)("cdFilial").Value

        Dim rs As DAORecordset
        If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TIPO_SOMENTE_LEITURA, glbPlataforma, rs)) = 0 Then
            If rs.EOF Then
                wStr = ""
                rs.Close()
            Else
                If IsNullOrZero(rs("tpInscricao").Value) Then
                    wStr = rs("EnrInscricao").Value
                ElseIf rs("tpInscricao").Value = 1 Then
                    If parOpcao = "CI_CNPJ_N" Then
                        wStr = Mid(VB6Methods.Format6(rs("EnrInscricao").Value, "00000000000000", 0, 0), 1, 2) & "." & Mid(rs("EnrInscricao").Value, 3, 3) & "." & Mid(rs("EnrInscricao").Value, 6, 3) & "/" & VB6Methods.Format6(Mid(rs("FnrInscricao").Value, 1, 6), "0000-00", 0, 0)
                        ' Padding first fixes the positions used below. For example, 12345678
                        ' becomes "00000012345678", which is cut as 2.3.3/4-2 into
                        ' "00.000.012/3456-78".
                        wEnrInscricao = VB6Methods.Format6(rs("EnrInscricao").Value, "00000000000000", 0, 0)
                        wStr = Mid(wEnrInscricao, 1, 2) & "." & Mid(wEnrInscricao, 3, 3) & "." & Mid(wEnrInscricao, 6, 3) & "/" & Mid(wEnrInscricao, 9, 4) & "-" & Mid(wEnrInscricao, 13, 2)
                    End If
                ElseIf rs("tpInscricao").Value = 2 Then
                    wStr = VB6Methods.Format6(rs("EnrInscricao").Value, "00000000000000", 0, 0)
                ElseIf rs("tpInscricao").Value = 3 Then
                    wStr = VB6Methods.Format6(rs("EnrInscricao").Value, "00000000000000", 0, 0)
                ElseIf rs("tpInscricao").Value = 4 Then
                    wStr = VB6Methods.Format6(rs("EnrInscricao").Value, "000\.000\.000-00", 0, 0)
                End If

                rs.Close()
            End If
        End If

        CI_CNPJ_N = wStr
    End Function

    ''' <summary>
    ''' Returns the signed sum of the matching pay items as a Double. It returns 0 when a query
    ''' fails, when the formatter field has no row or no item has an entry, or after an error is
    ''' shown.
    ''' </summary>
    Function CI_VALORFICHA(ByVal par_nrQuery As Object, ByVal par_cdTipoDocumento As Object, ByVal par_nrDocumento As Object, ByVal par_nrSequencia As Object, ByVal par_tpCalculo As Object, ByVal par_sqCalculo As Object, ByVal par_NrCampo As Object) As Double

        Dim vValor As Double = 0
        Dim vCalc As Double = 0

        Try

            glbSQL = "SELECT * FROM FD_FormataDocumentoCampoQuery WHERE cdTipoDocumento = " & par_cdTipoDocumento
            glbSQL = glbSQL & " AND nrDocumento = " & par_nrDocumento
            glbSQL = glbSQL & " AND nrSequencia = " & par_nrSequencia
            glbSQL = glbSQL & " AND nrQuery = " & par_nrQuery
            glbSQL = glbSQL & " AND nrCampo = " & par_NrCampo

            ' snpFormatador, snpVerba and snpValVerba are recordsets held outside this function.
            ' Exit Function here leaves the default result of 0.
            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.TIPO_SOMENTE_LEITURA, glbPlataforma, snpFormatador) Then Exit Function

            If Not snpFormatador.EOF Then
                ' Only the first formatter row is used. Its field number selects the list of pay
                ' items (cdVerba) that this field adds up.
                glbSQL = "SELECT * FROM ParamCamposFichaFinanceiraVerba WHERE cdIdentificador = " & snpFormatador("nrCampo").Value

                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TIPO_SOMENTE_LEITURA, glbPlataforma, snpVerba) Then Exit Function

                Do While Not snpVerba.EOF
                    glbSQL = "SELECT * FROM FichaFinanceira"
                    ' fd_cdMatricula and fd_sqContrato must already be set for the employee being
                    ' printed.
                    glbSQL = glbSQL & " WHERE cdMatricula = " & fd_cdMatricula & " AND sqContrato = " & fd_sqContrato
                    ' A tpCalculo of 0 means any calculation type. Any other value also filters on
                    ' sqhabilitacao using par_sqCalculo.
                    If Not par_tpCalculo = 0 Then
                        glbSQL = glbSQL & " AND tpcalculo = " & par_tpCalculo
                        glbSQL = glbSQL & " AND sqhabilitacao = " & par_sqCalculo
                    End If
                    ' The date is written as a #mm/dd/yyyy# literal, so one reference date
                    ' glbDtRef applies to every item.
                    glbSQL = glbSQL & " AND dtCompetencia = #" & VB6Methods.Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "# AND cdVerba = " & snpVerba("cdVerba").Value

                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TIPO_SOMENTE_LEITURA, glbPlataforma, snpValVerba) Then Exit Function

                    If Not snpValVerba.EOF Then


                        ' The two-letter code, matched without regard to case, chooses which
                        ' quantity or amount column of the entry is used.
                        Select Case VB.UCase(snpVerba("cdInfVerba").Value)

                            Case "HI"
                                vCalc = snpValVerba("qtHorasIntegral").Value
                            Case "HM"
                                vCalc = snpValVerba("qtHorasMensal").Value
                            Case "QI"
                                vCalc = snpValVerba("qtIntegral").Value
                            Case "QM"
                                vCalc = snpValVerba("QtMensal").Value
                            Case "VB"
                                vCalc = snpValVerba("vlBaseCalculo").Value
                            Case "VC"
                                vCalc = snpValVerba("vlComplemento").Value
                            Case "VI"
                                vCalc = snpValVerba("vlIntegral").Value
                            Case "VL"
                                vCalc = snpValVerba("vlAuxiliar").Value
                            Case "VM"
                                vCalc = snpValVerba("vlMensal").Value
                        End Select

                        ' Only "+" adds. Any other operator value subtracts, so with +100 and "-"
                        ' 30 the result is 70.
                        If snpVerba("inOperacao").Value = "+" Then
                            vValor = vValor + vCalc
                        Else
                            vValor = vValor - vCalc
                        End If

                    End If
                    ' The entry recordset is closed on every pass, even when it is empty, before
                    ' the loop moves to the next item.
                    snpValVerba.Close()
                    snpVerba.MoveNext()
                Loop
                snpVerba.Close()
                snpFormatador.Close()

            End If

            CI_VALORFICHA = vValor
        Catch ex As Exception
            ' The translated error message is shown, and the function returns 0.
            supSMsgBox(supRetornaErroTraduzido(Err(), True), _
                vbOKOnly + vbCritical)
        End Try

    End Function

End Module
