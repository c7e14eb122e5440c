' Helpers for a report and record-building controller: they compute weekly hours from a work
' schedule, look up a job position's CBO group, pad fixed-width fields, create a temporary work
' table, sum previous-month verba amounts and handle job-position breaks in the printed listing.
' Every query is built in the shared glbSQL, so each method overwrites whatever a caller left
' there. The methods also share locRegistro, the LocVl25 and LocVl30 totals, and the
' position-break flags.
Imports SULibrary
Imports VBLibrary

Partial Public Class clrEmissaoGRFC
    Inherits SUControlador

    Public WithEvents cboTipoCalculo As SUControls.ISUComboBox

    ''' <summary>
    ''' Reads dsConteudo as one 33-character block per day. The first character is the situation
    ''' code and the 7 characters starting at offset 6 hold the hours. The hours of every day that
    ''' is not Repouso are summed. When the schedule does not have exactly 7 days, the sum is
    ''' divided by 5. Example: 7 days with 5 days of 8 hours and 2 Repouso days gives 40. It returns
    ''' 0 when the schedule is missing or NrDias is 0.
    ''' </summary>
    Private Function HorasSemana(ByVal PcdEscalaTrabalho As String) As Short
        Dim vetEscala() As typEscala
        Dim snpEscala As DAORecordset
        Dim i As Short, j As Short
        Dim locNrHoras As Double
        Dim locSituacao As String = ""
        Dim locNrHomras_1 As String = ""
        Dim locNrDias As Short

        glbSQL = "SELECT * FROM Escala where cdEscala = " & Val(PcdEscalaTrabalho)
        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma, snpEscala) = -1 Then
            If Not snpEscala.EOF Then
                locNrDias = snpEscala("NrDias").Value
                If locNrDias = 0 Then
                    ReDim vetEscala(0)
                Else
                    ReDim Preserve vetEscala(locNrDias)
                    locSituacao = snpEscala("dsConteudo").Value
                    For i = 1 To locNrDias
                        ' Day i starts at i*33-32, so day 2 starts at 34 and its hours start at
                        ' 39. When a block lies past the end of the text, Mid returns an empty
                        ' string and that day keeps an empty situation and zero hours.
                        If Mid(locSituacao, ((i * 33) - 32), 33) <> "" Then
                            Select Case Mid(locSituacao, ((i * 33) - 32), 1)
                                Case "T"
                                    vetEscala(i - 1).cdSituacao = "Trabalhado"
                                Case "R"
                                    vetEscala(i - 1).cdSituacao = "Repouso"
                                Case "C"
                                    vetEscala(i - 1).cdSituacao = "Compensado"
                                Case "N"
                                    vetEscala(i - 1).cdSituacao = "Não Trabalhado"
                                Case Else
                                    vetEscala(i - 1).cdSituacao = ""
                            End Select
                            vetEscala(i - 1).nrHorasDiurnas = VB6Methods.Format6(Mid(locSituacao, i * 33 - 27, 7), "0.0000", 0, 0)
                        End If
                    Next i
                    'Pegar a quantidade de dias úteis
                    locNrHoras = 0
                    j = 0
                    For i = 0 To locNrDias - 1
                        If vetEscala(i).cdSituacao = "Repouso" Then
                        Else
                            locNrHoras = locNrHoras + vetEscala(i).nrHorasDiurnas
                            j = j + 1
                        End If
                    Next i
                    ' Example: 10 days with 8 worked days of 8 hours gives 64/5, so the text is
                    ' "12.80".
                    If locNrDias <> 7 Then
                        locNrHomras_1 = VB6Methods.Format6(locNrHoras / 5, "##0.00", 0, 0)
                    Else
                        locNrHomras_1 = VB6Methods.Format6(locNrHoras, "##0.00", 0, 0)
                    End If
                    ' Assigning the formatted text to the Short return value converts and rounds
                    ' it, so "12.80" becomes 13.
                    HorasSemana = locNrHomras_1
                End If
            End If
        End If
    End Function

    ''' <summary>
    ''' Returns a single space when the query fails or no row is found. Otherwise it returns
    ''' cdGrupoCboCargo padded to five digits, so 1234 gives "01234". The result is read from the
    ''' shared glbSnapShot.
    ''' </summary>
    Private Function BuscaCBOEmpresa(ByVal pCargo As String) As String
        BuscaCBOEmpresa = " "
        glbSQL = "select CdGrupoCboCargo, CdCboCargo from Cargo where cdCargo = " & Val(pCargo)
        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) <> -1 Then
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Function
        End If
        If Not glbSnapShot.EOF Then
            BuscaCBOEmpresa = VB6Methods.Format6(glbSnapShot("cdGrupoCboCargo").Value, "00000", 0, 0)
            glbSnapShot.Close()
        End If
    End Function

    ''' <summary>
    ''' Appends parCampo to locRegistro and pads it with spaces to parTamanho: "ABC" with size 5
    ''' appends "ABC  ". A longer value is appended whole, not truncated.
    ''' </summary>
    Private Sub CompletaComBrancos(ByVal parCampo As String, ByVal parTamanho As Integer)
        Dim Comprimento As Integer

        Comprimento = VB6Methods.Len6(parCampo)

        If Comprimento < parTamanho Then
            locRegistro += parCampo
            locRegistro += Space(parTamanho - Comprimento)
        Else
            locRegistro += parCampo
        End If

    End Sub

    ''' <summary>
    ''' Returns -1 when the table is created or already exists (error 3010). If supCreateRecordset
    ''' returns anything other than -1 without raising an error, execution falls into COMERR with
    ''' Err.Number 0, so the result becomes 0.
    ''' </summary>
    Private Function CriaTabelaTemp() As Short
        CriaTabelaTemp = -1
        On Error GoTo COMERR
        glbSQL = "CREATE TABLE [dbo].[" & LocNomeTabelaTomador & "] ("
        glbSQL += "[TpInscricaoTomador] [smallint],"
        glbSQL += "[NrInscricaoTomador] [float],"
        glbSQL += "[cdEntidade] [smallint])"
        If supCreateRecordset(glbSQL, 128, glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.dbOpenDynamic, glbPlataforma) = -1 Then
            Exit Function
        End If
COMERR:
        If Err.Number <> 3010 Then  '3010 = tabela já existe (pode acontecer caso esteja em uso o SQLServer)
            CriaTabelaTemp = 0
        End If
    End Function

    Private Sub AcumulaVerbasPersonalMesAnterior()
        Dim lMes_Passado As Object = False

        glbSQL = "Select * from FichaFinanceira where cdMatricula = " & snpRelatorio("cdMatricula").Value
        glbSQL += " AND sqContrato = " & snpRelatorio("Sqcontrato").Value
        ' With the first calculation type selected, tpCalculo 9 is used because lMes_Passado
        ' starts as False; with any other selection, tpCalculo 1 is used.
        If cboTipoCalculo.ListIndex = 0 Then
            If lMes_Passado = True Then
                glbSQL += " AND   tpCalculo = 1 "
            Else
                glbSQL += " AND   tpCalculo = 9 "
            End If
        Else
            glbSQL += " AND   tpCalculo = 1 "
        End If
        ' The date is written month-first inside # delimiters to form a date literal.
        glbSQL += " AND DtCompetencia = #" & VB6Methods.Format6(LocDtCompetenciaMesAnterior, "mm/dd/yyyy", 0, 0) & "#"
        glbSQL += " AND (CdVerba = " & LocCdVerbaFgtsEfetivo13Slr_118
        glbSQL += " OR   CdVerba = " & LocCdVerbaFgtsEfetivoFolha_117
        glbSQL += " OR   CdVerba = " & LocCdVerbaFgtsTemporario_129
        glbSQL += " OR   CdVerba = " & LocCdVerbaFgtsTemporario13_130
        glbSQL += " OR   CdVerba = " & LocCdVerbaFgts13_181
        glbSQL += " OR   CdVerba = " & LocCdVerbaFgts_180 & ")"
        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma, snpWork) <> -1 Then
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If
        ' Verbas 180 and 181 add vlBaseCalculo to LocVl25, and the other four add vlMensal to
        ' LocVl30. Nothing here resets these totals, so they keep growing across calls.
        Do While Not snpWork.EOF
            Select Case snpWork("cdverba").Value
                Case LocCdVerbaFgts_180, LocCdVerbaFgts13_181
                    LocVl25 = LocVl25 + snpWork("vlBaseCalculo").Value

                Case LocCdVerbaFgtsEfetivoFolha_117, LocCdVerbaFgtsEfetivo13Slr_118, LocCdVerbaFgtsTemporario_129, LocCdVerbaFgtsTemporario13_130
                    LocVl30 = LocVl30 + snpWork("vlMensal").Value

            End Select
            snpWork.MoveNext()
        Loop
        snpWork.Close()
    End Sub

    ''' <summary>
    ''' When the position read differs from the previous one, the total for the previous position is
    ''' printed if its count is positive. The page-break flag is then set, and the counter is reset
    ''' for the new position.
    ''' </summary>
    Private Sub Analisar_Quebra_De_Cargo(ByVal CargoLido As Short)
        If locCdCargoAnterior <> CargoLido Then
            If locVlrTotalCargo > 0 Then
                locQuebrouCargo = True
                supImprimeLinha("", "")
                locImprimeTotal = False 'jah imprimiu aqui

                supImprimeLinha("                   Total do Cargo ", "<CR>")
                'jah comparou e imprimiu
                supImprimeLinha(VB6Methods.String6(61, " ") & "Quantidade ==> " & VB6Methods.Format6(locVlrTotalCargo, "@@@@", 0, 0), "")
            End If

            ' A page break is requested when the control level is at or below the configured break
            ' level, or when a break per position is configured, but only if no page break has
            ' already occurred.
            If (snpControleQuebra("nrNivel").Value <= dadosSelecaoFuncionario.nrNivelSaltoPagina Or _
                        dadosSelecaoFuncionario.inCargoSaltaPagina) And Not glbSaltouPagina Then
                locSaltarDePagina = True
            End If
            locCdCargoAnterior = CargoLido
            locVlrTotalCargo = 0
        End If

    End Sub

End Class
