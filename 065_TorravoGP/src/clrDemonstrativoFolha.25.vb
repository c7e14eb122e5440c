' Loads this form's saved report options and keeps its dependent fields consistent as the user
' edits them. LeOpcoes reads each option through LerIni, which looks it up for the current user
' and calculation module. It pushes each value into its control and records what it loaded in
' ArraySalvaOpcoes slots 1 to 25. The bank and agency handlers check the codes typed in and treat
' 0 as all. A change of reference date reloads the calculation-sequence list. The two verba
' options switch the verba grid between all verbas and a chosen list. Three Move helpers copy
' five-field locVerbasAux entries through the scratch slot ArrayWork(1).
Imports SULibrary
Imports VBLibrary
Imports VB = Microsoft.VisualBasic

Partial Public Class clrDemonstrativoFolha
    Inherits SUControlador

    ''' <summary>
    ''' Set to True by LeOpcoes whenever at least one saved verba is loaded; its click handler
    ''' enables the verba grid.
    ''' </summary>
    Public WithEvents optSeleciona As SUControls.ISUOptionButton

    ''' <summary>
    ''' Every step runs under On Error Resume Next, so a failing lookup or conversion is skipped and
    ''' loading carries on with the next option.
    ''' </summary>
    Private Sub LeOpcoes()
        Dim i As Short
        Dim j As Short
        Dim X As Integer
        Dim y As String

        On Error Resume Next
        X = LerIni("TIPOCALCULO")
        y = LerIni("TIPOPROCESSO")
        glbItemSelect = y
        ArraySalvaOpcoes(1) = CStr(X)
        ArraySalvaOpcoes(2) = y
        ' Selects the first process type whose text, cut to 59 characters and trimmed, contains
        ' the saved value; the GoTo skips the fallback search once a match is found.
        If cboTipoProcesso.ListCount > 0 Then
            For i = 0 To cboTipoProcesso.ListCount
                cboTipoProcesso.ListIndex = i
                If VB.InStr(Trim(Left(cboTipoProcesso.Text, 59)), y) > 0 Then
                    GoTo CarregaOpcoes
                End If
            Next i
            ' Fallback when no item matched the saved value: the first item containing
            ' "Simplificada" is selected instead.
            For i = 0 To cboTipoProcesso.ListCount
                cboTipoProcesso.ListIndex = i
                If VB.InStr((cboTipoProcesso.Text), "Simplificada") > 0 Then
                    Exit For
                End If
            Next i
        End If
CarregaOpcoes:
        ' Boolean options are stored as -1 for True, so every checkbox below compares against -1.
        optTodas.Value = CBool(LerIni("VERBAS"))
        ArraySalvaOpcoes(3) = optTodas.Value
        chkFormadora.Value = IIf(LerIni("FORMADORAS") = -1, True, False)
        ArraySalvaOpcoes(4) = chkFormadora.Value

        chkinAssinatura.Value = IIf(LerIni("ASSINATURA") = -1, True, False)
        ArraySalvaOpcoes(5) = chkinAssinatura.Value

        cboClassificacaoVerbas.ListIndex = LerIni("CLASSIFICACAO")
        ArraySalvaOpcoes(6) = cboClassificacaoVerbas.ListIndex
        cboTipoValor.ListIndex = LerIni("TIPOVALOR")
        ArraySalvaOpcoes(7) = cboTipoValor.ListIndex
        chkListarBase.Value = IIf(LerIni("BASECALCULO") = -1, True, False)
        ArraySalvaOpcoes(8) = chkListarBase.Value
        chkListarComplemento.Value = IIf(LerIni("COMPLEMENTO") = -1, True, False)
        ArraySalvaOpcoes(9) = chkListarComplemento.Value
        chkIndice.Value = IIf(LerIni("LISTARINDICE") = -1, True, False)
        ArraySalvaOpcoes(10) = chkIndice.Value
        chkSepararDemitidos.Value = IIf(LerIni("SEPARARDEMITIDOS") = -1, True, False)
        ArraySalvaOpcoes(11) = chkSepararDemitidos.Value
        ArraySalvaOpcoes(12) = ""
        ' One key per date slot, DATAS1 up to DATASn where n is UBound(LocDatas); the values are
        ' joined without separators into slot 12.
        For j = 1 To UBound(LocDatas)
            LocDatas(j).campo2 = LerIni("DATAS" & j)
            ArraySalvaOpcoes(12) = ArraySalvaOpcoes(12) & LocDatas(j).campo2
        Next
        Dim qtdeVerbas As Short = CShort(LerIni("QTDEVERBAS"))

        '-> Carregando as verbas selecionadas
        ReDim locVerbas(0)
        ArraySalvaOpcoes(13) = ""
        For j = 1 To qtdeVerbas
            ReDim Preserve locVerbas(UBound(locVerbas) + 1)
            locVerbas(UBound(locVerbas)).campo1 = LerIni("VERBA " & j)
            If locVerbas(UBound(locVerbas)).campo1 = "" Then Exit For

            ' campo2 is filled from Procuraverba with the "D" argument, keyed by the stored code
            ' in campo1.
            locVerbas(UBound(locVerbas)).campo2 = Procuraverba(locVerbas(UBound(locVerbas)).campo1, "D")
            ArraySalvaOpcoes(13) = ArraySalvaOpcoes(13) & locVerbas(UBound(locVerbas)).campo1
            optSeleciona.Value = True
        Next
        '-> Trata para adicionar uma linha de verba
        IncluiNovaLinha()

        ' If no verba was loaded and "all" was not saved either, the form falls back to "all".
        If optSeleciona.Value = False And optTodas.Value = False Then
            optTodas.Value = True
        End If
        trgVerbas.Refresh()

        msknrBanco.Text = LerIni("BANCO")
        ArraySalvaOpcoes(14) = msknrBanco.Text
        msknrBanco.Description = IIf(Val(msknrBanco.Text) > 0, modComum.BuscaDescricao("Banco", msknrBanco.Text, "nrBanco", "nmBanco", ""), "Todos")
        msknrAgencia.Text = LerIni("AGENCIA")
        ArraySalvaOpcoes(15) = msknrAgencia.Text
        msknrAgencia.Description = BuscaAgencia(msknrBanco.Text, msknrAgencia.Text)

        ' Only enables the agency field here; it is never disabled during loading.
        If Val(msknrAgencia.Text) > 0 Then
            msknrAgencia.Enabled = True
        End If

        chkDinheiro.Value = IIf(LerIni("MODALIDADEDINHEIRO") = -1, True, False)
        ArraySalvaOpcoes(16) = chkDinheiro.Value

        chkCheque.Value = IIf(LerIni("MODALIDADECHEQUE") = -1, True, False)
        ArraySalvaOpcoes(17) = chkCheque.Value

        chkCredito.Value = IIf(LerIni("MODALIDADECREDITO") = -1, True, False)
        ArraySalvaOpcoes(18) = chkCredito.Value

        chkListarFuncionarios.Value = IIf(LerIni("LISTARFUNCIONARIOS") = -1, True, False)
        ArraySalvaOpcoes(19) = chkListarFuncionarios.Value

        chkLado.Value = IIf(LerIni("PROVENTOSLADO") = -1, True, False)
        ArraySalvaOpcoes(20) = chkLado.Value

        chkTotalFuncVerbas.Value = IIf(LerIni("FUNCIONARIOSVERBA") = -1, True, False)
        ArraySalvaOpcoes(21) = chkTotalFuncVerbas.Value

        chkImprimeTotaisInferior.Value = IIf(LerIni("NAOLISTARNIVELINFERIOR") = -1, True, False)
        ArraySalvaOpcoes(22) = chkImprimeTotaisInferior.Value

        chkSepararAfastados.Value = IIf(LerIni("SEPARARAFASTAMENTOS") = -1, True, False)

        ArraySalvaOpcoes(23) = chkSepararAfastados.Value

        '-> Carregando o(s) motivo(s) de afastamento
        qtdeVerbas = CShort(LerIni("QDEMOTIVOAFASTAMENTO"))
        ReDim locMotivoAfastamento(0)
        ArraySalvaOpcoes(24) = ""
        For j = 1 To qtdeVerbas
            ReDim Preserve locMotivoAfastamento(UBound(locMotivoAfastamento) + 1)
            locMotivoAfastamento(UBound(locMotivoAfastamento)).campo1 = LerIni("MOTIVOAFASTAMENTO " & j)
            If locMotivoAfastamento(UBound(locMotivoAfastamento)).campo1 = "" Then Exit For

            If Val(locMotivoAfastamento(UBound(locMotivoAfastamento)).campo1) <> 0 Then
                locMotivoAfastamento(UBound(locMotivoAfastamento)).campo2 = modComum.BuscaDescricao("MotivoAfastamento", locMotivoAfastamento(UBound(locMotivoAfastamento)).campo1, "cdAfastamento", "dsAfastamento", "")
            Else
                locMotivoAfastamento(UBound(locMotivoAfastamento)).campo2 = "(Todos)"
            End If
            ArraySalvaOpcoes(24) = ArraySalvaOpcoes(24) & locMotivoAfastamento(UBound(locMotivoAfastamento)).campo1
        Next
        IncluiNovaLinhaMotivo()

        chkOrgContabil.Value = IIf(LerIni("UTILORGCONTABIL") = -1, True, False)

        ' The global flag is only ever set here, never cleared, so an earlier True survives a load
        ' that reads False.
        If chkOrgContabil.Value = True Then
            glbUtilizaOrgContabil = True
        End If
        ArraySalvaOpcoes(25) = chkOrgContabil.Value

        ' This option is loaded but not recorded in ArraySalvaOpcoes.
        chkConsiderarConselhoTutelar.Value = IIf(LerIni("CONSIDERAMEMBROCONSELHOTUTELAR") = -1, True, False)

    End Sub

    ''' <summary>
    ''' Returns Nothing when no row matches. The conversions in LeOpcoes then treat the key as False
    ''' or 0, so counts become zero and loops do not run.
    ''' </summary>
    Private Function LerIni(ByVal key As String)
        LerIni = Nothing

        Dim rec As DAORecordset
        ' Options are kept per module, in a section named OPCOES_ followed by the module taken
        ' from the current calculation type.
        Dim secao As String = $"OPCOES_{ObterModuloPeloGrupoTipoCalculo()}"
        Dim sql As String = $"SELECT valor from PARAMETRO_DEMONSTRATIVO_OPCAO pdo 
                     join PARAMETRO_DEMONSTRATIVO pd on pdo.idParametroDemonstrativo = pd.idParametroDemonstrativo  
                   where cdUsuario = {glbCdUsuario} 
                     and secao = '{Replace(secao, "'", "''")}'
                     and chave = '{Replace(key, "'", "''")}'"

        ' Opened read-only and forward-only; only the first matching row's valor is read.
        If supCreateRecordset(sql, modSUSQL.ADTABERTO_SOMENTELEITURA, glbDatabase, modSUSQL.glbDataBaseODBC, modSUSQL.ADTABERTO_APENASLEITURAFORWARD, glbPlataforma, rec) Then
            If Not rec.EOF Then
                LerIni = rec("valor").Value
            End If
        End If
    End Function

    Private Sub LimpaForm()
        InicializaObjetos()
    End Sub

    ''' <summary>
    ''' Overwrites entry x with all five fields of entry Y in locVerbasAux.
    ''' </summary>
    Private Sub MoveArrayArray(ByVal x As Short, ByVal Y As Short)


        locVerbasAux(x).campo1 = locVerbasAux(Y).campo1
        locVerbasAux(x).campo2 = locVerbasAux(Y).campo2
        locVerbasAux(x).campo3 = locVerbasAux(Y).campo3
        locVerbasAux(x).campo4 = locVerbasAux(Y).campo4
        locVerbasAux(x).campo5 = locVerbasAux(Y).campo5

    End Sub

    ''' <summary>
    ''' Saves entry x into the single scratch slot ArrayWork(1). Used with MoveArrayArray and
    ''' MoveWorkArray, it lets two entries be swapped: save x, copy Y over x, then restore the saved
    ''' entry into Y.
    ''' </summary>
    Private Sub MoveArrayWork(ByVal x As Short)


        ArrayWork(1).campo1 = locVerbasAux(x).campo1
        ArrayWork(1).campo2 = locVerbasAux(x).campo2
        ArrayWork(1).campo3 = locVerbasAux(x).campo3
        ArrayWork(1).campo4 = locVerbasAux(x).campo4
        ArrayWork(1).campo5 = locVerbasAux(x).campo5

    End Sub

    Private Sub MoveWorkArray(ByVal x As Short)

        locVerbasAux(x).campo1 = ArrayWork(1).campo1
        locVerbasAux(x).campo2 = ArrayWork(1).campo2
        locVerbasAux(x).campo3 = ArrayWork(1).campo3
        locVerbasAux(x).campo4 = ArrayWork(1).campo4
        locVerbasAux(x).campo5 = ArrayWork(1).campo5

    End Sub
    Public Sub mskdtRef_Change()
        Try


            ' locDt starts at -1 and is set to 0 on any invalid date or empty mask, so only a
            ' valid date reaches the reload below.
            locDt = -1

            If mskdtRef.Mask = "MM/YYYY" Then
                ' A month/year value has day 01 put in front so it can be checked as a full date.
                If VB6Methods.IsDate6("01/" & mskdtRef.FormattedText) = False Then
                    locDt = 0
                    Exit Sub
                End If
            End If

            If Not ValidaData_Suplementar(mskdtRef, "", False) Then
                locDt = 0
                Exit Sub
            End If

            If mskdtRef.Mask = "" Then
                locDt = 0
                Exit Sub
            End If

            If locDt = -1 Then
                ' The sequence list is emptied before reloading, so an invalid type leaves it
                ' blank rather than stale.
                cboSqCalculo.ListIndex = -1
                cboSqCalculo.Clear()

                If supAmbienteDesktop() Then CObj(cboSqCalculo).Refresh()

                If cboTpCalculo.ListIndex = -1 Then Exit Sub

                ' Converts the selected type's text into locTpCalculo, which then picks which
                ' sequences load for the reference date.
                cboTpCalculoApurarCodigo(cboTpCalculo.Text, locTpCalculo)
                cboSqCalculoCarregarTabela(cboSqCalculo, locTpCalculo, mskdtRef.FormattedText)

                If supAmbienteDesktop() Then CObj(cboSqCalculo).Refresh()

            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub msknrAgencia_Leave()
        Try


            If Not supValidaCampo(msknrAgencia) Then
                Exit Sub
            End If

            ' An agency is looked up together with the current bank code; an unknown code keeps
            ' focus on the field.
            If Val(msknrAgencia.Text) > 0 Then
                msknrAgencia.Description = BuscaAgencia(msknrBanco.Text, msknrAgencia.Text)

                If msknrAgencia.Description = "" Then
                    supSMsgBox("Agência não cadastrada.", vbExclamation + vbOKOnly)
                    supVoltaCampo(msknrAgencia)
                    Exit Sub
                End If

            Else
                ' Zero, blank or negative input is normalised to "0" shown as "Todas".
                msknrAgencia.Text = "0"
                msknrAgencia.Description = "Todas"
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub msknrBanco_Leave()
        Try


            If Not supValidaCampo(msknrBanco) Then
                Exit Sub
            End If

            If Val(msknrBanco.Text) > 0 Then
                msknrBanco.Description = modComum.BuscaDescricao("Banco", msknrBanco.Text, "nrBanco", "nmBanco", "")

                If msknrBanco.Description = "" Then
                    supSMsgBox("Banco não cadastrado.", vbExclamation + vbOKOnly)
                    supVoltaCampo(msknrBanco)
                    Exit Sub
                End If
            Else
                msknrBanco.Text = "0"
                msknrBanco.Description = "Todos"
            End If
            ' Checked again after normalising: a real bank enables and clears the agency and moves
            ' focus to it, while "all banks" clears and disables it.
            If Val(msknrBanco.Text) > 0 Then
                msknrAgencia.Enabled = True
                msknrAgencia.Clear()
                supVoltaCampo(msknrAgencia)
            Else
                msknrAgencia.Clear()
                msknrAgencia.Enabled = False

            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub optSeleciona_Click()
        Try


            trgVerbas.Enabled = True
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    Public Sub optTodas_Click()
        Try


            ' Resets the chosen verbas to the unused slot 0 and a single new blank grid line, then
            ' locks the grid.
            ReDim locVerbas(0)
            trgVerbas.Rows = 0
            trgVerbas.Refresh(0)
            IncluiNovaLinha()
            trgVerbas.Enabled = False
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
End Class
