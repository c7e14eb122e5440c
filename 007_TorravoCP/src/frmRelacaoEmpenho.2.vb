' Prints the contract/covenant header block and the amendment and contract subtotal lines of the
' commitment listing report. Each line is built column by column into the shared buffer locLinha
' with supMontaLinha and then emitted with supImprimeLinha, so columns must be placed before the
' print call. After a line is printed, glbSaltouPagina shows whether a page break happened, and
' the code then reprints the page header. The emission date is reprinted only when the current
' snpRelatorio row's DataMovto has the same day and month as locDia/locMes.
Imports VBLibrary
Imports SULibrary
Imports SUControls
Imports GARMETIX.Financeira.CP.Dominio
Imports GARMETIX.Financeira.CP.Aplicacao
Imports GARMETIX.Financeira.Utils

Partial Public Class frmRelacaoEmpenho
    Inherits SUControls.SUForm

    ''' <summary>
    ''' Declared WithEvents so that event handlers can be bound to these controls with Handles
    ''' clauses.
    ''' </summary>
    Public WithEvents mskcdUG As SUControls.SUMask
    Public WithEvents chkContratosVinculadosAposLiquidacao As SUControls.SUCheckBox

    'Recordset de trabalho

    'Classes de negócio

    'Variáveis locais de dia e mês

    'Variável local para manipulação das strings que irão ao relatório

    'Variáveis locais do Convênio/Contrato para impressão

    ' Filtro

    Private Sub AudespTotalizaAditivo()
        ' The numeric-order layout of option 1 is wider, so the total value is right-aligned at
        ' column 107 instead of 85; the label stays at column 60 in both layouts.
        If optRelatorio(1).Value And chkOrdemNumerica.Value = 1 Then
            Call supMontaLinha(locLinha, "Total Aditivo :", 15, "E", 60)
            Call supMontaLinha(locLinha, VB6Methods.Format6(locVlAditivo, "####,###,###,##0.00", 0, 0), 19, "D", 107)
            Call supImprimeLinha(locLinha, "")

        Else
            Call supMontaLinha(locLinha, "Total Aditivo :", 15, "E", 60)
            Call supMontaLinha(locLinha, VB6Methods.Format6(locVlAditivo, "####,###,###,##0.00", 0, 0), 19, "D", 85)
            Call supImprimeLinha(locLinha, "")

        End If

        ' Reprints the header only when printing the total line caused a page break.
        If glbSaltouPagina Then
            Call ImprimeCabecalho()

            ' The EOF guard is needed because this total can be printed after the last row was
            ' read, when DataMovto cannot be accessed.
            If Not snpRelatorio.EOF Then
                If locDia = Day(snpRelatorio("DataMovto").Value) And _
                    locMes = Month(snpRelatorio("DataMovto").Value) Then

                    Call ImprimeDataEmissao()
                End If
            End If
        End If

    End Sub

    Private Sub AudespTotalizaContrato()
        ' The label follows the active filter: "Total Contrato:" for the contract filter and
        ' "Total Convênio:" otherwise. The value columns match those used by
        ' AudespTotalizaAditivo.
        If optRelatorio(1).Value And chkOrdemNumerica.Value = 1 Then
            Call supMontaLinha(locLinha, "Total " & IIf(FiltroPorContrato, "Contrato", "Convênio") & ":", 15, "E", 60)
            Call supMontaLinha(locLinha, VB6Methods.Format6(locVlContrato, "####,###,###,##0.00", 0, 0), 19, "D", 107)
            Call supImprimeLinha(locLinha, "")
        Else
            Call supMontaLinha(locLinha, "Total " & IIf(FiltroPorContrato, "Contrato", "Convênio") & ":", 15, "E", 60)
            Call supMontaLinha(locLinha, VB6Methods.Format6(locVlContrato, "####,###,###,##0.00", 0, 0), 19, "D", 85)
            Call supImprimeLinha(locLinha, "")
        End If

        ' Unlike the amendment total, a page break here reprints only the emission date, without
        ' the header and without comparing it to DataMovto.
        If glbSaltouPagina Then
            Call ImprimeDataEmissao()
        End If
    End Sub

    ''' <summary>
    ''' Looks up the covenant or contract named by locAnoContrato/locNroContrato, and optionally the
    ''' amendment in locNroAditivo, then prints its number, type and object description before the
    ''' report's movement rows.
    ''' </summary>
    Private Sub ImprimeContratoConvenio()
        Dim snpContrato As DAORecordset

        'Cria SQL para pegar dados do convênio ou contrato
        If FiltroPorConvenio() Then
            ' Covenant branch: the type name comes from an implicit join of TipoConvenio on
            ' cdTipoConvenio.
            glbSQL = "SELECT ConvenioInicial.dsObjeto, " & _
                     "ConvenioInicial.cdTipoConvenio AS cdTipo, " & _
                     "TipoConvenio.nmTipoConvenio AS nmTipo"
            ' The amendment table, its columns and its join conditions are added only when an
            ' amendment number is given, so the query shape depends on locNroAditivo.
            If Trim(locNroAditivo) <> "" Then
                glbSQL = glbSQL & _
                         ", TermosAditivosConvenio.dsAlteracao, " & _
                         "TermosAditivosConvenio.dtAnoTermoAditivo "
            End If
            glbSQL = glbSQL & _
                     " FROM ConvenioInicial, TipoConvenio"
            If Trim(locNroAditivo) <> "" Then
                glbSQL = glbSQL & ", TermosAditivosConvenio"
            End If
            glbSQL = glbSQL & _
                     " WHERE ConvenioInicial.cdTipoConvenio = TipoConvenio.cdTipoConvenio"
            ' When the unit group is not consolidated, rows are limited to the group's units
            ' through the IN list supplied by clsGrupoUnidadeGestora.
            If Not clsGrupoUnidadeGestora.Consolidado Then
                glbSQL = glbSQL & _
                         " AND ConvenioInicial.cdUnidadeGestora IN " & _
                         clsGrupoUnidadeGestora.inGrupoUnidadeGestora
            End If
            ' Val turns the year text into a number, so "2010" yields 2010, and non-numeric text
            ' yields 0, which matches no row.
            glbSQL = glbSQL & _
                     " AND ConvenioInicial.dtAnoConvenioInicial = " & Val(locAnoContrato)
            ' The number is compared as a quoted string, with its quotes doubled by
            ' supDuplicaAspas so they do not end the literal early.
            glbSQL = glbSQL & _
                     " AND ConvenioInicial.nrConvenioInicial = """ & supDuplicaAspas(locNroContrato) & """"
            If Trim(locNroAditivo) <> "" Then
                glbSQL = glbSQL & _
                         " AND ConvenioInicial.cdUnidadeGestora = TermosAditivosConvenio.cdUnidadeGestora"
                glbSQL = glbSQL & _
                         " AND ConvenioInicial.dtAnoConvenioInicial = TermosAditivosConvenio.dtAnoConvenioInicial"
                glbSQL = glbSQL & _
                         " AND ConvenioInicial.nrConvenioInicial = TermosAditivosConvenio.nrConvenioInicial"
                glbSQL = glbSQL & _
                         " AND TermosAditivosConvenio.nrTermoAditivo = """ & supDuplicaAspas(locNroAditivo) & """"
            End If
        ElseIf FiltroPorContrato() Then
            ' The contract branch has the same structure as the covenant branch, using the
            ' ContratoInicial, TipoContratacao and TermosAditivosContrato tables.
            glbSQL = "SELECT ContratoInicial.dsObjeto, " & _
                     "ContratoInicial.cdTipoContratacao AS cdTipo, " & _
                     "TipoContratacao.nmTipoContratacao AS nmTipo"
            If Trim(locNroAditivo) <> "" Then
                glbSQL = glbSQL & _
                         ", TermosAditivosContrato.dsAlteracao, " & _
                         "TermosAditivosContrato.dtAnoTermoAditivo "
            End If
            glbSQL = glbSQL & _
                     " FROM ContratoInicial, TipoContratacao"
            If Trim(locNroAditivo) <> "" Then
                glbSQL = glbSQL & ", TermosAditivosContrato"
            End If
            glbSQL = glbSQL & _
                     " WHERE ContratoInicial.cdTipoContratacao = TipoContratacao.cdTipoContratacao"
            If Not clsGrupoUnidadeGestora.Consolidado Then
                glbSQL = glbSQL & _
                         " AND ContratoInicial.cdUnidadeGestora IN " & _
                         clsGrupoUnidadeGestora.inGrupoUnidadeGestora
            End If
            glbSQL = glbSQL & _
                     " AND ContratoInicial.dtAnoContratoInicial = " & Val(locAnoContrato)
            glbSQL = glbSQL & _
                     " AND ContratoInicial.nrContratoInicial = """ & supDuplicaAspas(locNroContrato) & """"
            If Trim(locNroAditivo) <> "" Then
                glbSQL = glbSQL & _
                         " AND ContratoInicial.cdUnidadeGestora = TermosAditivosContrato.cdUnidadeGestora"
                glbSQL = glbSQL & _
                         " AND ContratoInicial.dtAnoContratoInicial = TermosAditivosContrato.dtAnoContratoInicial"
                glbSQL = glbSQL & _
                         " AND ContratoInicial.nrContratoInicial = TermosAditivosContrato.nrContratoInicial"
                glbSQL = glbSQL & _
                         " AND TermosAditivosContrato.nrTermoAditivo = """ & supDuplicaAspas(locNroAditivo) & """"
            End If
        End If

        ' If the query cannot be opened, the mouse pointer is restored and the method returns with
        ' nothing printed.
        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.ForwardOnly, _
                              glbPlataforma, snpContrato) Then

            VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault

            Exit Sub

        End If

        ' When no row matches, no heading is printed, but the trailing blank line below is still
        ' emitted.
        If Not snpContrato.EOF Then
            If FiltroPorContrato() Then
                Call supMontaLinha(locLinha, "Contrato:", 9, "E", 5)
                If Trim(locNroAditivo) <> "" Then
                    Call supMontaLinha(locLinha, "Termo Aditivo:", 14, "E", 97)
                End If
            Else
                Call supMontaLinha(locLinha, "Convênio:", 9, "E", 5)
                If Trim(locNroAditivo) <> "" Then
                    Call supMontaLinha(locLinha, "Termo Aditivo:", 14, "E", 97)
                End If
            End If

            ' All labels and values on this line go into the same buffer by column position, and
            ' it is printed once at the end.
            Call supMontaLinha(locLinha, "Tipo:", 5, "E", 40)
            'Imprime dados do convênio
            Call supMontaLinha(locLinha, Trim(locNroContrato) & "/" & CStr(locAnoContrato), _
                               17, "E", 18)
            ' The amendment year comes from the query, so this column is filled only in the case
            ' where dtAnoTermoAditivo was selected.
            If Trim(locNroAditivo) <> "" Then
                Call supMontaLinha(locLinha, Trim(locNroAditivo) & "/" & snpContrato("dtAnoTermoAditivo").Value, _
                                   16, "E", 112)
            End If
            Call supMontaLinha(locLinha, snpContrato("cdTipo").Value, 2, "D", 92)
            Call supMontaLinha(locLinha, (snpContrato("cdTipo").Value & "  ") & _
                               Trim(snpContrato("nmTipo").Value), 45, "E", 49)
            Call supImprimeLinha(locLinha, "")

            'Se é final de página, tem que imprimir o cabeçalho
            If glbSaltouPagina Then
                ' Page break after the heading line: the header is reprinted, and then the date if
                ' the current movement falls on the emission day.
                Call ImprimeCabecalho()

                'imprime a data de emissão
                If locDia = Day(snpRelatorio("DataMovto").Value) And _
                   locMes = Month(snpRelatorio("DataMovto").Value) Then

                    Call ImprimeDataEmissao()
                End If
            End If

            ' The label is printed with "<CR>" instead of "". The object text below starts at
            ' column 16, just past the 10-character label that starts at column 5.
            Call supMontaLinha(locLinha, "Descrição:", 10, "E", 5)
            Call supImprimeLinha(locLinha, "<CR>")

            'Se o objeto contrato/convenio ultrapassa 116 caracteres,
            'entao fazer o word wrap
            If VB6Methods.Len6(snpContrato("dsObjeto").Value) > 116 Then
                'Verifica se o objeto cabe nas linhas restantes e
                'solta página, se não couber
                If supWordWrapString(snpContrato("dsObjeto").Value, 116, 16, False) > glbLinhasRestantes Then
                    ' Word wrap with False only counts the lines. If a 300-character object wraps
                    ' into more lines than glbLinhasRestantes allows, the method starts a new
                    ' page, prints the header and date, and returns without printing the object.
                    Call supNovaPagina()
                    Call ImprimeCabecalho()

                    'Se o movimento pertence à data de emissão, imprime a data de emissão
                    If locDia = Day(snpRelatorio("DataMovto").Value) And _
                       locMes = Month(snpRelatorio("DataMovto").Value) Then

                        Call ImprimeDataEmissao()
                    End If
                    ' The recordset is closed here because this path exits before the common close
                    ' below.
                    snpContrato.Close()

                    Exit Sub
                Else
                    'imprime o objeto do convênio/contrato
                    If supWordWrapString(snpContrato("dsObjeto").Value, 116, 16, True) > 0 Then
                    End If
                End If
            Else
                ' An object of 116 characters or fewer fits on one line at column 16.
                Call supMontaLinha(locLinha, Trim(snpContrato("dsObjeto").Value), 116, "E", 16)
                Call supImprimeLinha(locLinha, "")
            End If
        End If

        ' Closes the recordset on both the found and the not-found paths before the final spacing.
        snpContrato.Close()

        If glbSaltouPagina Then
            Call ImprimeCabecalho()

            'Se o movimento pertence à data de emissão, imprime a data de emissão
            If locDia = Day(snpRelatorio("DataMovto").Value) And _
               locMes = Month(snpRelatorio("DataMovto").Value) Then

                Call ImprimeDataEmissao()
            End If
        End If

        ' Blank separator between this heading block and the movement rows; the page break is
        ' checked again because this line can also fill the page.
        Call supImprimeLinha(locLinha, "")


        If glbSaltouPagina Then
            Call ImprimeCabecalho()

            'imprime a data de emissão
            If locDia = Day(snpRelatorio("DataMovto").Value) And _
               locMes = Month(snpRelatorio("DataMovto").Value) Then

                Call ImprimeDataEmissao()
            End If
        End If
    End Sub

End Class
