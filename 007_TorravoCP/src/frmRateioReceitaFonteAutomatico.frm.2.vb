Imports SULibrary
Imports VBLibrary
Imports GARMETIX.Financeira.Dominio.VariaveisGlobais

Partial Public Class frmRateioReceitaFonteAutomatico
    Inherits SUControls.SUForm

#Region "Rotinas Universais do Convênio"

    '20050210 - alteração para que o rateio saia para ugs que tem arrecadação e alteração da fórmula
    'para abrir tela de ajuste das fontes

    Public Function funFontesLivresReceita(ByVal parFonte As Integer, _
            ByVal parValor1 As Decimal, _
            ByVal parValor2 As Decimal, _
            ByVal parValor3 As Decimal)

        'Mar/2005 - CB-1986 - Criação

        'Descrição    : Seleciona apenas fontes livres sob a ótica da receita
        'Parâmetros   : parFonte - Fonte pode ter a conta desejada
        '               parValor1 - Existir Valor a contabilizar = 0
        '               parValor2 - Existir Valor a contabilizar <> 0
        '               parvalor3 - Somatório dos Valors1 e Valor2 (mensal do exercício atual)
        'Data criação : 04/03/2005

        '<<<<<<<<<<<<<<<<<<<< Código iniciado na 2ª REUNIÃO - 09/03/2005

        Dim locTotal As Short

        'Verificar se fonte existe no toten
        locTotal = VB6ArrayMethods.UBound6(glfcdfonteslivres, 1)
        ' The search starts at index 1, so element 0 is never matched. glbInd is shared state and
        ' keeps the found or past-the-end index after the loop.
        glbInd = 1
        While glbInd <= locTotal
            If glfcdfonteslivres(glbInd).cdCodigo = parFonte Then
                Exit While
            End If
            glbInd = glbInd + 1
        End While
        'Informar que existe pelo menos uma fonte para mostrar o form
        locTemResumoFonte = True

        If glbInd <= VB6ArrayMethods.UBound6(glfcdfonteslivres, 1) Then
            glfcdfonteslivres(glbInd).vlValor1 = glfcdfonteslivres(glbInd).vlValor1 + parValor1
            glfcdfonteslivres(glbInd).vlValor2 = glfcdfonteslivres(glbInd).vlValor2 + parValor2
            glfcdfonteslivres(glbInd).vlValor3 = glfcdfonteslivres(glbInd).vlValor3 + parValor3
        Else
            ' An unknown source grows the array by one and writes to the new last slot. For
            ' example, with codes 10, 20, 30 at indexes 1 to 3, source 20 adds its three values
            ' into index 2, while source 40 resizes to 0 To 4 and fills index 4.
            ReDim Preserve glfcdfonteslivres(0 To VB6ArrayMethods.UBound6(glfcdfonteslivres, 1) + 1)

            glfcdfonteslivres(VB6ArrayMethods.UBound6(glfcdfonteslivres, 1)).cdCodigo = parFonte
            glfcdfonteslivres(VB6ArrayMethods.UBound6(glfcdfonteslivres, 1)).vlValor1 = parValor1
            glfcdfonteslivres(VB6ArrayMethods.UBound6(glfcdfonteslivres, 1)).vlValor2 = parValor2
            glfcdfonteslivres(VB6ArrayMethods.UBound6(glfcdfonteslivres, 1)).vlValor3 = parValor3
        End If


    End Function

    Private Sub mskcdUG_ButtonClick() Handles mskcdUG.ButtonClick

        'Jan/97

        'Descrição    : Consulta e Preenchimento do Campo Unidade Gestora do Cabeçalho de cada tela desta ação
        'Parâmetros   : mskcdUG - Campo Unidade Gestora
        'Observações  : << Variável Global >>
        '               glbPermissaoUG - Permissão de Acesso a Unidade Gestora
        '                                9999 = Todas
        '                                outro (00-Detalhada) = Unidade Gestora

        clsGrupoUnidadeGestora.subConsulta_GrupoUnidadeGestora(mskcdUG, enuTipoGrupoUnidadeGestora.Todas, "")
    End Sub

    Private Sub mskcdUG_Leave() Handles mskcdUG.Leave

        'Jan/97
        'Descrição    : Função que verifica a existência da Unidade Gestora na tabela
        'Parâmetros   : mskcdUG - Campo Unidade Gestora
        'Observações  : <<Variável Global>>
        '               glbPermissaoUG - Permissão de acesso a Unidade Gestora
        '                                Usuário Todas                = 9999
        '                               Usuário Autorizadas           = Outro valor

        Dim locTabela As VBLibrary.DAORecordset

        'Verifica Unidade Gestora

        If clsGrupoUnidadeGestora.funCritica_GrupoUnidadeGestora(mskcdUG, enuTipoGrupoUnidadeGestora.Todas, False) Then

            ' This is reset on each validation so a value from an earlier unit cannot carry over.
            ' It is set only for unit 9999 when idTipoInstituicao or idPrestacaoContas is 1.
            locidTipoInstituicaoUG = 0

            glbSQL = "SELECT cdUnidadeGestora, idPrestacaoContas, dsUnidadeGestora,"
            glbSQL = glbSQL & " idFormaContabilizacao, idTipoInstituicao, TC_nrRegistro"
            glbSQL = glbSQL & " FROM UnidadeGestora"
            ' CLng(Val(...)) turns the typed text into a number before it goes into the SQL, so
            ' only digits reach the query.
            glbSQL = glbSQL & " WHERE cdUnidadeGestora = " & CLng(Val(mskcdUG.Text))

            If supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma, locTabela) Then
                If locTabela.EOF Then
                    'Unidade Gestora não cadastrada!!!
                    supSMsgBox("Unidade Gestora não cadastrada!", vbInformation)
                    locTabela.Close()
                    supVoltaCampo(mskcdUG)
                    Exit Sub
                Else
                    If locTabela("cdUnidadeGestora").Value = 9999 Then
                        If locTabela("idTipoInstituicao").Value = 1 Or locTabela("idPrestacaoContas").Value = 1 Then
                            locidTipoInstituicaoUG = locTabela("idTipoInstituicao").Value
                        End If
                    End If
                End If

                locTabela.Close()

                'Verfica se Unidade Gestora tem Receita cadastrada
                glbSQL = "SELECT * FROM Receita"
                ' A consolidated group adds no WHERE, so any revenue row in the table passes this
                ' check.
                If Not clsGrupoUnidadeGestora.Consolidado Then
                    glbSQL = glbSQL & " WHERE Receita.cdUnidadeGestora IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora
                End If

                If supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                    ' This call passes no recordset, and its result is read from glbSnapShot,
                    ' which must be closed on both branches.
                    If glbSnapShot.EOF = True Then
                        supSMsgBox("Não existe nenhuma Receita cadastrada para esta Unidade Gestora!", 64)
                        glbSnapShot.Close()
                        supVoltaCampo(mskcdUG)

                        Exit Sub
                    Else
                        glbSnapShot.Close()

                        'Verifica permissão do Usuário de acesso a Unidade Gestora
                        If glbPermissaoUG <> 9999 Then
                            If Val(mskcdUG.Text) <> glbPermissaoUG Then
                                supSMsgBox("Unidade Gestora não Autorizada para este Usuário.", vbInformation)
                                supVoltaCampo(mskcdUG)
                            End If
                        End If
                    End If
                End If
            End If

        End If

    End Sub

    Private Sub mskDtMesFinal_Leave() Handles mskdtMesFinal.Leave

        'Jun/97

        'Descrição   : Validação do Campo Data Final de Processamento
        'Parâmetros  : mskdtMesFinal - Campo Data Final de Processamento
        'Observações : <<Variável Global>>
        '              glbDtMovimento - Data Mês e Ano de Movimentação
        If supValidaCampo(mskdtMesFinal) Then
            If supCampoPreenchido(mskdtMesFinal) Then
                ' Months above 12 are rejected. Month 0 passes here and skips the start-month
                ' comparison below.
                If Val(mskdtMesFinal.Text) > 12 Then
                    supSMsgBox("M1604 - Mês Inválido!", vbExclamation)
                    supVoltaCampo(mskdtMesFinal)
                    Exit Sub
                End If
                If Val(mskdtMesFinal.Text) <> 0 Then
                    If Val(mskdtMesFinal.Text) < Val(mskdtMesInicial.Text) Then
                        supSMsgBox("M1628 - Mês final menor que mês inicial!", 48)
                        supVoltaCampo(mskdtMesFinal)
                        Exit Sub
                    End If
                End If
                ' The period text is refreshed here and from the option click, but not when the
                ' start month is left.
                PeriodoPorExtenso()
            End If
        End If

    End Sub

    Private Sub mskDtMesInicial_Leave() Handles mskdtMesInicial.Leave

        'Junho/97

        'Descrição    : Validação do Campo Data Inicial de Processamento
        'Parâmetros   : mskdtMesInicial - Campo Mês Inicial de Processamento
        '               mskdtMesFinal - Campo Mês Final de Processamento
        'Observações  : << Variável Global >>
        '               glbDtMovimento - Data Mês e Ano de Movimentação

        If supValidaCampo(mskdtMesInicial) Then
            If supCampoPreenchido(mskdtMesInicial) Then
                If Val(mskdtMesInicial.Text) > 12 Then
                    supSMsgBox("M1604 - Mês Inválido!", 48)
                    supVoltaCampo(mskdtMesInicial)
                    Exit Sub
                End If
                ' The start month may not be later than the month of glbDtMovimento. It is not
                ' compared with the end month here.
                If Val(mskdtMesInicial.Text) > Month(glbDtMovimento) Then
                    supSMsgBox("M1626 - Mês maior que mês de movimento!", 48)
                    supVoltaCampo(mskdtMesInicial)
                    Exit Sub
                End If
            End If
        End If

    End Sub

    Private Sub PeriodoPorExtenso()

        '09/11/1999

        'Descrição    : Preenche Descrição do Mês por Extenso
        'Parâmetros   : (Dado) mskdtMesInicial - Mês Inicial
        '               (Dado) MskDtMesFinal   - Mês Final
        'Observações  : << Variável Global >>
        '               glbDtMovimento - Data Mês e Ano de Movimento

        If Val(mskdtMesInicial.Text) = Val(mskdtMesFinal.Text) Then
            lblDsMesExtenso.Caption = Trim(funMesExtenso(CShort(Val(mskdtMesFinal.Text)))) & " de " & Year(glbDtMovimento)
        Else
            ' Only the aligned pairs 1-2, 3-4 up to 11-12 are shown as a bimester. For example, 3
            ' and 4 give "2º Bimestre de" plus the year, while 2 and 3 fall through to the from-to
            ' text.
            If Val(mskdtMesInicial.Text) = 1 And Val(mskdtMesFinal.Text) = 2 Then
                lblDsMesExtenso.Caption = "1º Bimestre de " & Year(glbDtMovimento)
            Else
                If Val(mskdtMesInicial.Text) = 3 And Val(mskdtMesFinal.Text) = 4 Then
                    lblDsMesExtenso.Caption = "2º Bimestre de " & Year(glbDtMovimento)
                Else
                    If Val(mskdtMesInicial.Text) = 5 And Val(mskdtMesFinal.Text) = 6 Then
                        lblDsMesExtenso.Caption = "3º Bimestre de " & Year(glbDtMovimento)
                    Else
                        If Val(mskdtMesInicial.Text) = 7 And Val(mskdtMesFinal.Text) = 8 Then
                            lblDsMesExtenso.Caption = "4º Bimestre de " & Year(glbDtMovimento)
                        Else
                            If Val(mskdtMesInicial.Text) = 9 And Val(mskdtMesFinal.Text) = 10 Then
                                lblDsMesExtenso.Caption = "5º Bimestre de " & Year(glbDtMovimento)
                            Else
                                If Val(mskdtMesInicial.Text) = 11 And Val(mskdtMesFinal.Text) = 12 Then
                                    lblDsMesExtenso.Caption = "6º Bimestre de " & Year(glbDtMovimento)
                                Else
                                    lblDsMesExtenso.Caption = "de " & Trim(funMesExtenso(CShort(Val(mskdtMesInicial.Text)))) & " a " & Trim(funMesExtenso(CShort(Val(mskdtMesFinal.Text)))) & " de " & Year(glbDtMovimento)
                                End If
                            End If
                        End If
                    End If
                End If
            End If
        End If
    End Sub

    Private Sub optOpcao_Click(ByRef Index As Short)
        ' Option 0 hides Frame3D2, and every other option shows it.
        If optOpcao(0).Value = True Then
            Frame3D2.Visible = False
        Else
            Frame3D2.Visible = True
        End If

        ' Option 1 fixes the start at January and locks it. The end month is left as it was.
        If optOpcao(1).Value = True Then
            mskdtMesInicial.Text = "1"
            mskdtMesInicial.Enabled = False
        Else
            ' Other options default to the previous month through the movement month. In January
            ' both stay at 1. For example, movement month 6 gives 5 to 6, which reads as "3º
            ' Bimestre".
            If Month(glbDtMovimento) = 1 Then
                mskdtMesInicial.Text = "1"
            Else
                mskdtMesInicial.Text = Month(glbDtMovimento) - 1
            End If
            mskdtMesFinal.Text = Month(glbDtMovimento)
            mskdtMesInicial.Enabled = True
        End If

        ' The caption is cleared first, then rebuilt from the months just set.
        lblDsMesExtenso.Caption = ""
        PeriodoPorExtenso()

    End Sub

    Private Sub ImprimeCabecalhoDedutora(ByVal parContaRedutora As Short)
        'Jan/2005 - CB-1986

        Dim locDsConta As String = ""

        ' Each deduction account code maps to a fixed heading. Codes 592 and 593, and any code not
        ' listed, leave the text empty, so a blank header line is still printed.
        Select Case parContaRedutora
            Case 2
                locDsConta = "(-) Dedução de Receita para formação do FUNDEB"
            Case 583
                locDsConta = "(-) Dedução da Receita por Renúncia"
            Case 585
                locDsConta = "(-) Dedução da Receita por Restituição"
            Case 587
                locDsConta = "(-) Dedução da Receita por Desconto Concedido"
            Case 589
                locDsConta = "(-) Dedução da Receita por Compensação"
            Case 591
                locDsConta = "(-) Outras Deduções da Receita"
            Case 594
                locDsConta = "(-) Dedução por Retificação"
            Case 592
            Case 593
        End Select

        ' The heading is indented by 10 plus glfTamanhoNatureza, so it lines up past the
        ' nature-code column.
        supMontaLinha(locLinha, locDsConta, CShort(Len(locDsConta)), "E", 10 + glfTamanhoNatureza)
        supImprimeLinha(locLinha.Value, "")

    End Sub
#End Region
End Class
