' Fills the text and date of one configured form field with data about the people responsible for
' a movement, and loads report margins. MontaResponsaveis reads the current rows of the
' module-level recordsets, so the form configuration, movement and commitment recordsets must
' already be open and on the current row before it is called. The despesa recordset is also read
' when locAbriuDespesa is True. The last digit and range of cdCampoGerador decide whether the
' function looks up a person's name, their position, their start or end date, or a fixed role
' label. Results go to locDsConstante or locdtCampo. funMargemConfiguracaoRelatorio stores left
' and top margins in module fields.
Imports VB = Microsoft.VisualBasic

Imports VBLibrary
Imports VBLibrary.VB6VariantMethods
Imports SULibrary
Imports SULibrary.modSUSQL

Public Module modImpNota

    ''' <summary>
    ''' Its current row's cdCampoGerador decides which responsible-person item MontaResponsaveis
    ''' produces.
    ''' </summary>
    Dim snpConfiguracaoFormulario As DAORecordset
    ''' <summary>
    ''' Supplies the cdOrgaoRestos, cdUnidadeRestos and cdDepartamentoRestos codes when the
    ''' movement's commitment comes from an earlier year.
    ''' </summary>
    Dim snpEmpenho As DAORecordset
    ''' <summary>
    ''' Supplies cdUnidadeGestora and nrSequencia for the MovimentoPessoa query, plus idEmpenho and
    ''' dtAnoEmissao for choosing where the org codes come from.
    ''' </summary>
    Dim snpMovimento As DAORecordset
    Dim snpDespesa As DAORecordset

    '|
    '| Define campos a serem impresso de cada linha
    Dim locdtCampo
    ''' <summary>
    ''' When True, MontaResponsaveis takes org, unit and department codes from snpDespesa instead of
    ''' snpEmpenho. locdtCampo above receives a start or end date for fields whose code ends in 4,
    ''' 9, 5 or 0.
    ''' </summary>
    Dim locAbriuDespesa As Boolean

    ''' <summary>
    ''' Set by funMargemConfiguracaoRelatorio, and 0 when the parameter row has no value.
    ''' </summary>
    Private glfnrMargemEsquerda As Short
    Private glfnrMargemSuperior As Short

    ''' <summary>
    ''' Returns False only when a Pessoa or IdentificadorPessoa recordset cannot be created. Every
    ''' path that finds no data still returns True, leaving locDsConstante and locdtCampo unchanged.
    ''' </summary>
    Private Function MontaResponsaveis() As Boolean

        Dim snpNomeResponsavel As DAORecordset = Nothing, snpIdentificadorPessoa As DAORecordset = Nothing, snpCargoPessoa As DAORecordset = Nothing
        Dim vlSql As String = ""
        Dim vlTpIdentificador As Short = 0
        Dim vlCdOrgao As Short
        Dim vlCdUnidade As Short
        Dim vlCdDepartamento As Short
        Dim vlDsCargo As String = ""
        Dim vldtInicioGestao = Nothing
        Dim vldtFimGestao = Nothing

        ' This stays the result on the early exits after a failed query.
        MontaResponsaveis = False

        If locAbriuDespesa Then
            ' An empty despesa recordset means there is nothing to print, which counts as success.
            If snpDespesa.EOF Then
                MontaResponsaveis = True
                Exit Function
            End If

            vlCdOrgao = snpDespesa!cdOrgao.Value
            vlCdUnidade = snpDespesa!cdUnidade.Value
            vlCdDepartamento = snpDespesa!cdDepartamento.Value
        ElseIf snpMovimento!idEmpenho.Value = 1 And snpMovimento!dtAnoEmissao.Value < glbExercicio Then
            vlCdOrgao = snpEmpenho!cdOrgaoRestos.Value
            vlCdUnidade = snpEmpenho!cdUnidadeRestos.Value
            vlCdDepartamento = snpEmpenho!cdDepartamentoRestos.Value
        Else
            ' Any other movement has no responsible data to fill, so the function reports success
            ' without setting anything.
            MontaResponsaveis = True
            Exit Function
        End If

        ' The MovimentoPessoa row for this movement holds one person code per role: ordering,
        ' liquidation, payment, accountant, internal control and mayor.
        vlSql = "Select * From MovimentoPessoa WHERE cdUnidadeGestora = " & snpMovimento!cdUnidadeGestora.Value
        vlSql = vlSql & " AND nrSequencia = " & snpMovimento!nrSequencia.Value

        If Not supConsultaSQL(vlSql, 512, glbDatabaseMvtoODBC, snpIdentificadorPessoa) Then
            MontaResponsaveis = False
            Exit Function
        End If

        ' If there is no MovimentoPessoa row, no field is set but the function still returns True.
        If Not snpIdentificadorPessoa.EOF Then

            ' VB.Right turns the numeric code into text and takes its last digit. Codes ending in
            ' 1 or 6 print a person's name.
            If VB.Right(snpConfiguracaoFormulario!cdCampoGerador.Value, 1) = "1" Or VB.Right(snpConfiguracaoFormulario!cdCampoGerador.Value, 1) = "6" Then
                vlSql = "Select nmPessoa From Pessoa Where"

                ' Each role owns a block of five codes (701–705, 706–710, … 751–755). The first
                ' code of the block selects which person column feeds the Pessoa lookup.
                If snpConfiguracaoFormulario!cdCampoGerador.Value = 701 Then
                    vlSql = vlSql & " cdPessoa = " & snpIdentificadorPessoa!cdOrdenadorPrincipal.Value
                ElseIf snpConfiguracaoFormulario!cdCampoGerador.Value = 706 Then
                    vlSql = vlSql & " cdPessoa = " & snpIdentificadorPessoa!cdOrdenadorSecundario.Value
                ElseIf snpConfiguracaoFormulario!cdCampoGerador.Value = 711 Then
                    vlSql = vlSql & " cdPessoa = " & snpIdentificadorPessoa!cdRespLiqPrincipal.Value
                ElseIf snpConfiguracaoFormulario!cdCampoGerador.Value = 716 Then
                    vlSql = vlSql & " cdPessoa = " & snpIdentificadorPessoa!cdRespLiqSecundario.Value
                ElseIf snpConfiguracaoFormulario!cdCampoGerador.Value = 721 Then
                    vlSql = vlSql & " cdPessoa = " & snpIdentificadorPessoa!cdRespPagPrincipal.Value
                ElseIf snpConfiguracaoFormulario!cdCampoGerador.Value = 726 Then
                    vlSql = vlSql & " cdPessoa = " & snpIdentificadorPessoa!cdRespPagSecundario.Value
                ElseIf snpConfiguracaoFormulario!cdCampoGerador.Value = 731 Then
                    vlSql = vlSql & " cdPessoa = " & snpIdentificadorPessoa!cdContadorPrincipal.Value
                ElseIf snpConfiguracaoFormulario!cdCampoGerador.Value = 736 Then
                    vlSql = vlSql & " cdPessoa = " & snpIdentificadorPessoa!cdContadorSecundario.Value
                ElseIf snpConfiguracaoFormulario!cdCampoGerador.Value = 741 Then
                    vlSql = vlSql & " cdPessoa = " & snpIdentificadorPessoa!cdControleInternoPrincipal.Value
                ElseIf snpConfiguracaoFormulario!cdCampoGerador.Value = 746 Then
                    vlSql = vlSql & " cdPessoa = " & snpIdentificadorPessoa!cdControleInternoSecundario.Value
                ElseIf snpConfiguracaoFormulario!cdCampoGerador.Value = 751 Then
                    vlSql = vlSql & " cdPessoa = " & snpIdentificadorPessoa!cdPrefeito.Value
                End If

                ' On failure the result is still False. Only the MovimentoPessoa recordset is
                ' closed before leaving.
                If Not supCreateRecordset(vlSql, 0, glbDatabaseCP, glbDataBaseCPODBC, TipoRecordset.Dynaset, glbPlataforma, snpNomeResponsavel) Then
                    snpIdentificadorPessoa.Close()
                    Exit Function
                Else
                    ' If no Pessoa row matches, locDsConstante keeps whatever value it had before.
                    If Not snpNomeResponsavel.EOF Then locDsConstante = snpNomeResponsavel!nmPessoa.Value
                    snpNomeResponsavel.Close()
                End If

            End If


            ' These defaults are printed when no IdentificadorPessoa row is found at any level of
            ' the org hierarchy.
            vlDsCargo = " "
            vldtInicioGestao = Null6
            vldtFimGestao = Null6


            ' Codes ending in 1 or 6 were already handled as names, and codes ending in 3 or 8
            ' print fixed labels. Only the remaining digits (2, 4, 5, 7, 9, 0) need the position
            ' and term dates.
            If VB.Right(snpConfiguracaoFormulario!cdCampoGerador.Value, 1) <> "1" And VB.Right(snpConfiguracaoFormulario!cdCampoGerador.Value, 1) <> "3" And VB.Right(snpConfiguracaoFormulario!cdCampoGerador.Value, 1) <> "6" And VB.Right(snpConfiguracaoFormulario!cdCampoGerador.Value, 1) <> "8" Then
RestartSearch:
                vlSql = "Select * From IdentificadorPessoa Where cdUnidadeGestora = " & snpMovimento!cdUnidadeGestora.Value

                ' The code's five-wide range chooses both the person column and
                ' tpIdentificadorPessoa. For example, 714 falls in 712–715, so it uses
                ' cdRespLiqPrincipal with type 3, and its last digit 4 later selects
                ' dtInicioGestao.
                If snpConfiguracaoFormulario!cdCampoGerador.Value >= 702 And snpConfiguracaoFormulario!cdCampoGerador.Value <= 705 Then
                    vlSql = vlSql & " AND cdPessoa = " & snpIdentificadorPessoa!cdOrdenadorPrincipal.Value
                    vlTpIdentificador = 1
                ElseIf snpConfiguracaoFormulario!cdCampoGerador.Value >= 707 And snpConfiguracaoFormulario!cdCampoGerador.Value <= 710 Then
                    vlSql = vlSql & " AND cdPessoa = " & snpIdentificadorPessoa!cdOrdenadorSecundario.Value
                    vlTpIdentificador = 6
                ElseIf snpConfiguracaoFormulario!cdCampoGerador.Value >= 712 And snpConfiguracaoFormulario!cdCampoGerador.Value <= 715 Then
                    vlSql = vlSql & " AND cdPessoa = " & snpIdentificadorPessoa!cdRespLiqPrincipal.Value
                    vlTpIdentificador = 3
                ElseIf snpConfiguracaoFormulario!cdCampoGerador.Value >= 717 And snpConfiguracaoFormulario!cdCampoGerador.Value <= 720 Then
                    vlSql = vlSql & " AND cdPessoa = " & snpIdentificadorPessoa!cdRespLiqSecundario.Value
                    vlTpIdentificador = 8
                ElseIf snpConfiguracaoFormulario!cdCampoGerador.Value >= 722 And snpConfiguracaoFormulario!cdCampoGerador.Value <= 725 Then
                    vlSql = vlSql & " AND cdPessoa = " & snpIdentificadorPessoa!cdRespPagPrincipal.Value
                    vlTpIdentificador = 9
                ElseIf snpConfiguracaoFormulario!cdCampoGerador.Value >= 727 And snpConfiguracaoFormulario!cdCampoGerador.Value <= 730 Then
                    vlSql = vlSql & " AND cdPessoa = " & snpIdentificadorPessoa!cdRespPagSecundario.Value
                    vlTpIdentificador = 10
                ElseIf snpConfiguracaoFormulario!cdCampoGerador.Value >= 732 And snpConfiguracaoFormulario!cdCampoGerador.Value <= 735 Then
                    vlSql = vlSql & " AND cdPessoa = " & snpIdentificadorPessoa!cdContadorPrincipal.Value
                    vlTpIdentificador = 2
                ElseIf snpConfiguracaoFormulario!cdCampoGerador.Value >= 737 And snpConfiguracaoFormulario!cdCampoGerador.Value <= 740 Then
                    vlSql = vlSql & " AND cdPessoa = " & snpIdentificadorPessoa!cdContadorSecundario.Value
                    vlTpIdentificador = 7
                ElseIf snpConfiguracaoFormulario!cdCampoGerador.Value >= 742 And snpConfiguracaoFormulario!cdCampoGerador.Value <= 745 Then
                    vlSql = vlSql & " AND cdPessoa = " & snpIdentificadorPessoa!cdControleInternoPrincipal.Value
                    vlTpIdentificador = 5
                ElseIf snpConfiguracaoFormulario!cdCampoGerador.Value >= 747 And snpConfiguracaoFormulario!cdCampoGerador.Value <= 750 Then
                    vlSql = vlSql & " AND cdPessoa = " & snpIdentificadorPessoa!cdControleInternoSecundario.Value
                    vlTpIdentificador = 11
                Else
                    vlSql = vlSql & " AND cdPessoa = " & snpIdentificadorPessoa!cdPrefeito.Value
                    vlTpIdentificador = 4
                End If

                vlSql = vlSql & " AND cdOrgaoPessoa = " & vlCdOrgao
                vlSql = vlSql & " AND cdUnidadePessoa = " & vlCdUnidade
                vlSql = vlSql & " AND cdSubUnidadePessoa = " & vlCdDepartamento
                vlSql = vlSql & " AND tpIdentificadorPessoa = " & vlTpIdentificador

                ' Only rows with idSituacao = 1 are considered.
                vlSql = vlSql & " AND idSituacao = 1"

                If Not supCreateRecordset(vlSql, 0, glbDatabaseCP, glbDataBaseCPODBC, TipoRecordset.Dynaset, glbPlataforma, snpCargoPessoa) Then
                    Exit Function
                Else
                    ' The first matching row supplies the position and the start and end dates of
                    ' the term.
                    If Not snpCargoPessoa.EOF Then
                        vlDsCargo = snpCargoPessoa!dsCargo.Value
                        vldtInicioGestao = snpCargoPessoa!dtInicioGestao.Value
                        vldtFimGestao = snpCargoPessoa!dtFimGestao.Value
                        snpCargoPessoa.Close()
                    Else
                        snpCargoPessoa.Close()
                        ' If nothing matches, the search widens one level and retries. For
                        ' example, org 2, unit 3, dept 5 retries with dept 0, then with unit 0,
                        ' then with org 0. Once all three are 0, it stops and keeps the defaults.
                        If vlCdDepartamento = 0 And vlCdUnidade = 0 And vlCdOrgao = 0 Then
                            GoTo OrdenaResponsaveis
                        ElseIf vlCdDepartamento > 0 And vlCdUnidade > 0 And vlCdOrgao > 0 Then
                            vlCdDepartamento = 0
                        ElseIf vlCdDepartamento = 0 And vlCdUnidade > 0 And vlCdOrgao > 0 Then
                            vlCdUnidade = 0
                        ElseIf vlCdDepartamento = 0 And vlCdUnidade = 0 And vlCdOrgao > 0 Then
                            vlCdOrgao = 0
                        End If
                        GoTo RestartSearch
                    End If
                End If


            End If

' This point is reached either after the lookup or directly when all org codes are zero and
' nothing matched.
OrdenaResponsaveis:


            ' Last digit 4 or 9 gives the start date and 5 or 0 gives the end date, both stored in
            ' locdtCampo. Digit 2 or 7 gives the position text.
            If VB.Right(snpConfiguracaoFormulario!cdCampoGerador.Value, 1) = "4" Or VB.Right(snpConfiguracaoFormulario!cdCampoGerador.Value, 1) = "9" Then
                locdtCampo = vldtInicioGestao
            ElseIf VB.Right(snpConfiguracaoFormulario!cdCampoGerador.Value, 1) = "5" Or VB.Right(snpConfiguracaoFormulario!cdCampoGerador.Value, 1) = "0" Then
                locdtCampo = vldtFimGestao
            ElseIf VB.Right(snpConfiguracaoFormulario!cdCampoGerador.Value, 1) = "2" Or VB.Right(snpConfiguracaoFormulario!cdCampoGerador.Value, 1) = "7" Then
                locDsConstante = vlDsCargo

            ElseIf snpConfiguracaoFormulario!cdCampoGerador.Value = 703 Then
                locDsConstante = "Ordenador Principal"
            ElseIf snpConfiguracaoFormulario!cdCampoGerador.Value = 708 Then
                locDsConstante = "Ordenador Secundário"
            ElseIf snpConfiguracaoFormulario!cdCampoGerador.Value = 713 Then
                locDsConstante = "Respensável Liquidação Principal"
            ElseIf snpConfiguracaoFormulario!cdCampoGerador.Value = 718 Then
                locDsConstante = "Respensável Liquidação Secundário"
            ElseIf snpConfiguracaoFormulario!cdCampoGerador.Value = 723 Then
                locDsConstante = "Respensável Pagamento Principal"
            ElseIf snpConfiguracaoFormulario!cdCampoGerador.Value = 728 Then
                locDsConstante = "Respensável Pagamento Secundário"
            ElseIf snpConfiguracaoFormulario!cdCampoGerador.Value = 733 Then
                locDsConstante = "Contador Principal"
            ElseIf snpConfiguracaoFormulario!cdCampoGerador.Value = 738 Then
                locDsConstante = "Contador Secundário"
            ElseIf snpConfiguracaoFormulario!cdCampoGerador.Value = 743 Then
                locDsConstante = "Controle Interno Principal"
            ElseIf snpConfiguracaoFormulario!cdCampoGerador.Value = 748 Then
                locDsConstante = "Controle Interno Secundário"
            ElseIf snpConfiguracaoFormulario!cdCampoGerador.Value = 753 Then
                locDsConstante = "Prefeito"
            End If

        End If

        ' This close is reached only when the MovimentoPessoa query succeeded, whether or not it
        ' returned a row.
        snpIdentificadorPessoa.Close()
        MontaResponsaveis = True

    End Function

    ''' <summary>
    ''' Reads the left and top margins for report parCdRelatorio into the module margin fields.
    ''' </summary>
    Private Function funMargemConfiguracaoRelatorio(ByVal parCdRelatorio As Short) As String
        ' The Short is converted to Boolean, so a report code of 0 skips the query and leaves both
        ' margins unchanged.
        If parCdRelatorio Then
            Dim vlSql As String

            'Margem Esquerda
            vlSql = "SELECT vlmargemesquerda, vlMargemSuperior FROM ParametrosRelatorio WHERE cdRelatorio = " & parCdRelatorio

            ' The same query runs twice, once for each column, and each result defaults to 0 when
            ' no value is found.
            glfnrMargemEsquerda = supValorSQL(vlSql, 0, glbDataBaseCPODBC, "vlmargemesquerda", 0)
            glfnrMargemSuperior = supValorSQL(vlSql, 0, glbDataBaseCPODBC, "vlMargemSuperior", 0)

        End If
    End Function

End Module
