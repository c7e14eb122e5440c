' Sets up and prints the extra-budgetary document position report. Form_Load reads the movement
' date, the print column counts and the budget parameters into form fields. Only when both
' parameter queries succeed does it set the #LIMPAR# tag, so the first Paint clears the controls
' once. cmdConfigura_Click fills the shared global report variables and then opens the modal
' configuration form. ImprimeComentarioFinal prints the closing comments from
' ConfiguracaoRelatorio, and funBuscaOrgaoUnidadeRestos looks up an organ/unit description,
' falling back to a default table.
Imports GARMETIX.Financeira.Dominio
Imports SULibrary
Imports SUControls
Imports GARMETIX.Financeira.Dominio.Constantes
Imports GARMETIX.Financeira.Utils
Imports VBLibrary

Partial Public Class frmPosicaoEmpenhoExtra
    Inherits SUForm

    Private Sub cmdConfigura_Click()


        ' Global report variables are cleared first so values left by another report do not mix
        ' with the assignments below.
        supLimpaVariaveisRelatorio()

        glbcdRelatorio = loccdRelatorio
        glbdsTitulo1.Value = locdsTitulo1
        glbnrTitulo1 = 50
        glbdsTitulo2.Value = locdsTitulo2
        glbnrTitulo2 = 80

        ' Defines a yes/no question for the configuration form, and "SN" lists the answers it
        ' accepts.
        glbdsParametro1.Value = "Numera Lançamentos S/N ?"
        glbcdValidaParametro1.Value = "SN"
        Dim oForm = supInicializaFormModal(Of frmConfiguracaoRelatorio, clrConfiguracaoRelatorio)()
        ' A month field of "99" means the whole year, so the configuration form offers an annual
        ' period; any other value gives a single month.
        If mskdtMes.Text = "99" Then
            oForm.PeriodoSelecao = enuPeriodoSelecaoNE.enuSelAnual
        Else
            oForm.PeriodoSelecao = enuPeriodoSelecaoNE.enuSelMensalUnico
        End If
        ' The modal form blocks until closed, after which focus returns to the commitment number
        ' field.
        supAbreFormModal(oForm, "", True)
        supVoltaCampo(Me.txtnrEmpenho)

    End Sub

    Private Sub Form_Load() Handles MyBase.Load


        subPoeHelpContexIdObjetos(Me)


        locAnoMvto = VB6Methods.Format6(glbDtMovimento, "yyyy", 0, 0)
        ' Builds the long date text; for example, day 5 of month 3 gives "5 de " plus the trimmed
        ' funMesExtenso(3) text, then " de " and the year.
        locExercicio = Day(glbDtMovimento) & " de " & Trim$(funMesExtenso(Month(glbDtMovimento))) & " de " & Year(glbDtMovimento)


        Call supAtribuiPermissaoBotoes(Me)
        Call supCentralizaForm(Me)
        Call supTornaLabelTransparente(Me)

        ' Report header parameters are registered only for the CPcetil and STcetil entry systems,
        ' with identical arguments apart from the system name.
        If SISTEMA_ENTRADA = "CPcetil" Then
            funParametrosRelatorio("CPcetil", 64, 64, "A", "Posição Documento Extra-orçamentario", "<@                                      @> Posição de Documento Extra-Orçamentário             <@                      @> Folha: " & ChrW(14) & "####", "<@                                      @>", " ")
        End If

        If SISTEMA_ENTRADA = "STcetil" Then
            funParametrosRelatorio("STcetil", 64, 64, "A", "Posição Documento Extra-orçamentario", "<@                                      @> Posição de Documento Extra-Orçamentário             <@                      @> Folha: " & ChrW(14) & "####", "<@                                      @>", " ")
        End If

        '*** Pega Quantidade de Colunas de Especificações
        glbSQL = "Select nrColunasEspecificEmpenho, nrColunasEspecificExtra" & _
                " From ParametrosImpressao"

        Dim locrsRotina As DAORecordset = Nothing
        ' Comparing Not of the result with 0 means this branch runs only when supCreateRecordset
        ' returns True; the budget parameters below are read only inside it.
        If (Not supCreateRecordset(glbSQL, 0, glbDatabaseCP, glbDataBaseCPODBC, TipoRecordset.enuSnapShot, glbPlataforma, locrsRotina)) = 0 Then
            ' With no ParametrosImpressao row, both column counts keep whatever values they
            ' already had.
            If locrsRotina.EOF Then
            Else
                locnrEspecificacao = locrsRotina!nrColunasEspecificEmpenho.Value
                locnrEspecifExtra = locrsRotina!nrColunasEspecificExtra.Value
            End If
            locrsRotina.Close()

            'Parametros do CP
            locdsDepartamento = ""
            glbSQL = "Select dtAnoInicioPortaria42, dsDeptoReduzido" & _
                    " From ParametrosOrcamento"

            ' This call passes no recordset argument, so its rows are read from the shared
            ' glbSnapShot.
            If (Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.enuSnapShot, glbPlataforma)) = 0 Then
                If glbSnapShot.EOF Then
                Else
                    locdtAnoPortaria42 = glbSnapShot!dtAnoInicioPortaria42.Value
                    locdsDepartamento = glbSnapShot!dsDeptoReduzido.Value
                End If
                glbSnapShot.Close()

                ' The tag is set only after both queries succeed, so Form_Paint clears the form
                ' only in that case.
                Me.Tag = "#LIMPAR#"

            End If

        End If

    End Sub

    Private Sub Form_Paint() Handles Me.Paint
        ' Resetting the tag makes this a one-time clear; later paints skip it.
        If Me.Tag = "#LIMPAR#" Then
            Me.Tag = ""
            Call supLimpaForm(Me)
            KeyPreview = True
        End If


    End Sub

    Private Function funBuscaOrgaoUnidadeRestos(parAnoEmissao, parOrgao, parUnidade, parCdUG) As String
        Dim locrsRotina As DAORecordset = Nothing

        '**** Busca Descrição do Orgão Unidade de Restos
        glbSQL = "SELECT dsOrgaoUnidade FROM OrgaoUnidadeRestos"
        glbSQL = glbSQL & " WHERE dtExercicio = " & Val(parAnoEmissao)
        glbSQL = glbSQL & " AND cdOrgao = " & Val(parOrgao)
        glbSQL = glbSQL & " AND cdUnidade = " & Val(parUnidade)
        ' The managing-unit filter is added only when parCdUG is below 9990 and the unit is
        ' nonzero; for example, UG 9990 or unit 0 matches rows of any managing unit.
        If Val(parCdUG) < 9990 And Val(parUnidade) <> 0 Then
            glbSQL = glbSQL & " AND cdUnidadeGestora = " & Val(parCdUG)
        End If

        If (Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.enuSnapShot, glbPlataforma, locrsRotina)) = 0 Then
            ' With no year-specific row, the description comes from OrgaoUnidade by organ and unit
            ' only, and an empty result there returns "".
            If locrsRotina.EOF Then
                locrsRotina.Close()

                '*** Quando o Orgao Unidade de Restos não estiver preenchido, pega os valores Padrões
                glbSQL = "SELECT dsOrgaoUnidade FROM OrgaoUnidade"
                glbSQL = glbSQL & " WHERE cdOrgao = " & Val(parOrgao) & " And cdUnidade = " & Val(parUnidade)
                If (Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.enuSnapShot, glbPlataforma, locrsRotina)) <> 0 Then
                    ' If the fallback query cannot be opened, the function is left unassigned and
                    ' returns Nothing, just as when the first query fails.
                    GoTo funBuscaOrgaoUnidadeRestos_exit
                End If
                If locrsRotina.EOF Then
                    funBuscaOrgaoUnidadeRestos = ""
                Else
                    funBuscaOrgaoUnidadeRestos = locrsRotina!dsOrgaoUnidade.Value
                End If
            Else
                funBuscaOrgaoUnidadeRestos = locrsRotina!dsOrgaoUnidade.Value
            End If

            locrsRotina.Close()

        End If

funBuscaOrgaoUnidadeRestos_exit:
    End Function

    Private Sub ImprimeComentarioFinal()
        Dim locIndice As Short
        Dim locComentar As Short
        Dim locFolhaAux As Short
        Dim locComentario1 As Short
        Dim locComentario2 As Short
        Dim locComentario3 As Short

        '*** Pula linha para Comentário
        For locIndice = 1 To ConfiguracaoRelatorio.NumeroLinhasSalto
            supImprimeLinha(" ", "")
        Next

        '*** Verifica qual é o Maior Comentario
        locComentario1 = VB6Methods.Len6(RTrim(ConfiguracaoRelatorio.Comentario1))
        locComentario2 = VB6Methods.Len6(RTrim(ConfiguracaoRelatorio.Comentario2))
        locComentario3 = VB6Methods.Len6(RTrim(ConfiguracaoRelatorio.Comentario3))
        If locComentario1 > locComentario2 Then
            locComentar = locComentario1
        Else
            locComentar = locComentario2
        End If
        If locComentar > locComentario3 Then
        Else
            locComentar = locComentario3
        End If

        ' The start column moves 10 places left for every full 20 characters of the longest
        ' comment; for example, a longest comment of 45 gives Int(2.25)=2 and column 41, and an
        ' empty one gives 61.
        locFolhaAux = 1 + (6 - Int(locComentar / 20)) * 10

        ' A form feed (character 12) starts a new page when too few lines remain. Three lines are
        ' needed when comments 2 and 3 are both filled, and two when only comment 2 is. No check
        ' is made when comment 2 is empty.
        If Trim$(ConfiguracaoRelatorio.Comentario2) <> "" And Trim$(ConfiguracaoRelatorio.Comentario3) <> "" Then
            '*** Verifica se Cabe mais 3 linhas 
            If glbLinhasRestantes < 3 Then
                supImprimeLinha(VB6VariantMethods.Chr6(12S), "")
            End If
        ElseIf Trim$(ConfiguracaoRelatorio.Comentario2) <> "" Then
            '*** Verifica se Cabe mais 2 linhas 
            If glbLinhasRestantes < 2 Then
                supImprimeLinha(VB6VariantMethods.Chr6(12S), "")
            End If
        End If

        '**** Imprime 1º linhas do comentários
        If Trim$(ConfiguracaoRelatorio.Comentario1) <> "" Then
            locLinha = VB6Methods.String6(132, " ")
            '*** Monta Linha do Detalhe para Impressao
            supMontaLinha(locLinha, Trim$(ConfiguracaoRelatorio.Comentario1), VB6Methods.Len6(Trim$(ConfiguracaoRelatorio.Comentario1)), "E", locFolhaAux + VB6Methods.Len6(RTrim(ConfiguracaoRelatorio.Comentario1)) - VB6Methods.Len6(Trim$(ConfiguracaoRelatorio.Comentario1)))
            supImprimeLinha(locLinha, "")
        End If

        '*** Imprime 2º linhas do comentários
        If Trim$(ConfiguracaoRelatorio.Comentario2) <> "" Then
            locLinha = VB6Methods.String6(132, " ")
            '*** Monta Linha do Detalhe para Impressao
            supMontaLinha(locLinha, Trim$(ConfiguracaoRelatorio.Comentario2), VB6Methods.Len6(Trim$(ConfiguracaoRelatorio.Comentario2)), "E", locFolhaAux + VB6Methods.Len6(RTrim(ConfiguracaoRelatorio.Comentario2)) - VB6Methods.Len6(Trim$(ConfiguracaoRelatorio.Comentario2)))
            supImprimeLinha(locLinha, "")
        End If

        '*** Imprime 3º linhas do comentários
        If Trim$(ConfiguracaoRelatorio.Comentario3) <> "" Then
            locLinha = VB6Methods.String6(132, " ")
            '*** Monta Linha do Detalhe para Impressao
            supMontaLinha(locLinha, Trim$(ConfiguracaoRelatorio.Comentario3), VB6Methods.Len6(Trim$(ConfiguracaoRelatorio.Comentario3)), "E", locFolhaAux + VB6Methods.Len6(RTrim(ConfiguracaoRelatorio.Comentario3)) - VB6Methods.Len6(Trim$(ConfiguracaoRelatorio.Comentario3)))
            supImprimeLinha(locLinha, "")
        End If
    End Sub

End Class
