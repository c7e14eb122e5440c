' Records employee header changes as history entries, sets which controls can be edited for the
' chosen competência, and sets up lookup dialogs for header fields. Each header slot in
' locArrayHeader holds a current Valor and the ValorLido it was loaded with, and the two are
' compared to detect edits. zzzGravaDadosHeaderSistema builds one form-level glfClasseHistorico,
' issues a chain of Servico commands, and discards the object on the first failure or at the end.
' Both enabling routines compare the "yyyymm" text of mskDtFicha with glbDtRef, locDataBloqueio
' and locDataNbcasp. subConsultaTabela fills SULibrary or glbParametro globals before calling the
' lookup routine that reads them.
Imports GP.Dominio
Imports GP.Calculo.UI
Imports GP.Calculo.Componentes
Imports VBLibrary

Partial Public Class frmFichaFinanceira
    Inherits frmBase


#Region " Private declarations "

    'locais

#End Region

#Region " Functions "
    ''' <summary>
    ''' Returns True when nothing needs saving or every Servico call succeeded, and False as soon as
    ''' one fails. Callers cannot tell the "nothing to save" case from the "saved" case.
    ''' </summary>
    Private Function zzzGravaDadosHeaderSistema() As Boolean
        'Considera alterações nos dados do cargo e/ou local a partir da competência de referência
        '-----------------------------------------------------------------------------------------
        Dim locInicializado As Boolean, locIndice As Short, locAltStr As Boolean

        ' Starts at False so that each early Exit Function after a failed Servico call reports
        ' failure.
        zzzGravaDadosHeaderSistema = False

        ' Format6 with "yyyymm" produces text like "200807", and these compare in date order as
        ' strings. With ficha "200808" and reference "200808", the test is true and the function
        ' returns True without writing any history, so history is written only for past
        ' competências.
        If VB6Methods.Format6(mskDtFicha.FormattedText, "yyyymm", 0, 0) >= VB6Methods.Format6(glbDtRef, "yyyymm", 0, 0) Then
            zzzGravaDadosHeaderSistema = True
            Exit Function
        End If

        'se teve atualização na tela:
        locAltStr = False
        ' Starts at slot 4 and stops at the first slot whose Valor differs from ValorLido. A
        ' change in any slot from 4 up to the upper bound is enough, including slots that belong
        ' to no group below. If only slot 7 changed, only the 28|0 call further down runs.
        For locIndice = 4 To VB6ArrayMethods.UBound6(locArrayHeader, 1)
            If locArrayHeader(locIndice).Valor <> locArrayHeader(locIndice).ValorLido Then
                locAltStr = True
                Exit For
            End If
        Next locIndice

        ' When no slot differs, nothing is sent and the function still returns True.
        If locAltStr Then
            'pega o contrato:
            glfClasseHistorico = New clsHistorico
            glfClasseHistorico.matricula = CInt(locCdMatricula)
            glfClasseHistorico.Seq_Contrato = CShort(mskSqContrato.Text)

            ' Prefixes "01/" to the mask text so the history entry starts on the first day of the
            ' ficha's month.
            glfClasseHistorico.DataInicioHistorico = "01/" & mskDtFicha.FormattedText

            'se for passado, controla se várias mudanças no mesmo mês (27/08/2008):
            If VB6Methods.Format6(mskDtFicha.FormattedText, "yyyymm", 0, 0) < VB6Methods.Format6(glbDtRef, "yyyymm", 0, 0) Then
                ' Inside the window from locDataNbcasp up to, but not including, locDataBloqueio,
                ' service "23|4" must succeed before any header data is sent. On failure the
                ' history object is dropped and the function returns False.
                If VB6Methods.Format6(mskDtFicha.FormattedText, "yyyymm", 0, 0) < VB6Methods.Format6(locDataBloqueio, "yyyymm", 0, 0) And
                   VB6Methods.Format6(mskDtFicha.FormattedText, "yyyymm", 0, 0) >= VB6Methods.Format6(locDataNbcasp, "yyyymm", 0, 0) Then
                    If Not glfClasseHistorico.Servico("23|4", Nothing) Then
                        glfClasseHistorico = Nothing
                        Exit Function
                    End If
                End If

                ' From locDataNbcasp onward, "27|4|0" and then "27|4|1" run in that order. A
                ' failure of the first means the second is never issued.
                If VB6Methods.Format6(mskDtFicha.FormattedText, "yyyymm", 0, 0) >= VB6Methods.Format6(locDataNbcasp, "yyyymm", 0, 0) Then
                    If Not glfClasseHistorico.Servico(27 & "|4|0", Nothing) Then
                        glfClasseHistorico = Nothing
                        Exit Function
                    End If
                    If Not glfClasseHistorico.Servico(27 & "|4|1", Nothing) Then
                        glfClasseHistorico = Nothing
                        Exit Function
                    End If
                End If
            End If

            'Grava Header Sistema:
            '-------------------------------------
            Dim locDados As String
            ' locDados is a positional, pipe-delimited payload that is appended after every "28|n"
            ' prefix. Fields are identified only by their position, so inserting, removing or
            ' reordering one shifts every later field. The "|0" and "|1" markers open the two
            ' groups of fields, and the order inside each group follows no simple slot order.
            locDados = ""
            locDados = locDados & "|0"
            locDados = locDados & "|" & locArrayHeader(11).Valor   'cdCargo
            locDados = locDados & "|" & locArrayHeader(12).Valor
            ' Val returns 0 for empty or non-numeric text and stops at the first non-numeric
            ' character, so "12abc" is sent as 12.
            locDados = locDados & "|" & Val(locArrayHeader(13).Valor)
            locDados = locDados & "|" & locArrayHeader(14).Valor 'cdNomeHierarquia

            locDados = locDados & "|1"
            locDados = locDados & "|" & locArrayHeader(8).Valor
            locDados = locDados & "|" & locArrayHeader(9).Valor
            locDados = locDados & "|" & Val(locArrayHeader(18).Valor)
            locDados = locDados & "|" & Val(locArrayHeader(19).Valor)
            locDados = locDados & "|" & Val(locArrayHeader(20).Valor)
            ' Only the first character of slot 17 is sent. An empty value sends an empty field.
            locDados = locDados & "|" & Mid(locArrayHeader(17).Valor, 1, 1)
            ' Trim makes a value of only spaces count as blank, and a blank is sent as "0" so the
            ' field is never empty. The same rule applies to slots 23, 26 and 27.
            If Trim(locArrayHeader(22).Valor) = "" Then
                locDados = locDados & "|0"
            Else
                locDados = locDados & "|" & locArrayHeader(22).Valor
            End If
            If Trim(locArrayHeader(23).Valor) = "" Then
                locDados = locDados & "|0"
            Else
                locDados = locDados & "|" & locArrayHeader(23).Valor
            End If
            locDados = locDados & "|" & locArrayHeader(24).Valor
            locDados = locDados & "|" & locArrayHeader(25).Valor
            If Trim(locArrayHeader(26).Valor) = "" Then
                locDados = locDados & "|0"
            Else
                locDados = locDados & "|" & locArrayHeader(26).Valor
            End If
            If Trim(locArrayHeader(27).Valor) = "" Then
                locDados = locDados & "|0"
            Else
                locDados = locDados & "|" & locArrayHeader(27).Valor
            End If
            locDados = locDados & "|" & locArrayHeader(28).Valor
            locDados = locDados & "|" & locArrayHeader(29).Valor

            locDados = locDados & "|" & locArrayHeader(21).Valor
            locDados = locDados & "|" & locArrayHeader(5).Valor
            locDados = locDados & "|" & Val(locArrayHeader(4).Valor)
            locDados = locDados & "|" & Val(locArrayHeader(31).Valor)
            locDados = locDados & "|" & Val(locArrayHeader(32).Valor)
            ' No Trim is applied here, and a blank is sent as an empty field rather than "0". The
            ' delimiter is still written so that later positions stay aligned. The same rule
            ' applies to slot 34.
            If locArrayHeader(33).Valor = "" Then
                locDados = locDados & "|"
            Else
                locDados = locDados & "|" & locArrayHeader(33).Valor
            End If
            If locArrayHeader(34).Valor = "" Then
                locDados = locDados & "|"
            Else
                locDados = locDados & "|" & locArrayHeader(34).Valor
            End If
            locDados = locDados & "|" & Val(locArrayHeader(35).Valor)

            ' Two fixed zero fields sit between the bank fields and the slot 6 value, which closes
            ' the payload.
            locDados = locDados & "|0"
            locDados = locDados & "|0"

            locDados = locDados & "|" & Val(locArrayHeader(6).Valor)

            'ADICIONAR ou ALTERAR?
            If Not glfClasseHistorico.Servico("28|0" & locDados, Nothing) Then
                ' The "28|0" command is sent whenever any slot changed, before any of the
                ' group-specific commands. If it fails, no group command is attempted.
                glfClasseHistorico = Nothing
                Exit Function
            End If

            'cargo:
            If locArrayHeader(4).Valor <> locArrayHeader(4).ValorLido Then
                ' Each following "28|n" command is sent only when its own slots changed, always in
                ' the order 1 to 8, and each carries the same locDados. If only slot 5 changed,
                ' the calls are 28|0 and then 28|2. A failure partway leaves the earlier calls
                ' already issued and skips the rest.
                If Not glfClasseHistorico.Servico("28|1" & locDados, Nothing) Then
                    glfClasseHistorico = Nothing
                    Exit Function
                End If
            End If

            'classe:
            If locArrayHeader(5).Valor <> locArrayHeader(5).ValorLido Then
                If Not glfClasseHistorico.Servico("28|2" & locDados, Nothing) Then
                    glfClasseHistorico = Nothing
                    Exit Function
                End If
            End If

            'motivo salarial:
            If locArrayHeader(6).Valor <> locArrayHeader(6).ValorLido Then
                If Not glfClasseHistorico.Servico("28|3" & locDados, Nothing) Then
                    glfClasseHistorico = Nothing
                    Exit Function
                End If
            End If

            'Estrutura e Nível:
            If locArrayHeader(8).Valor <> locArrayHeader(8).ValorLido Then
                ' Slots 8 and 9 are checked separately, as 28|4 and 28|5, so changing both sends
                ' two commands.
                If Not glfClasseHistorico.Servico("28|4" & locDados, Nothing) Then
                    glfClasseHistorico = Nothing
                    Exit Function
                End If
            End If
            If locArrayHeader(9).Valor <> locArrayHeader(9).ValorLido Then
                If Not glfClasseHistorico.Servico("28|5" & locDados, Nothing) Then
                    glfClasseHistorico = Nothing
                    Exit Function
                End If
            End If
            'organograma:
            If locArrayHeader(11).Valor <> locArrayHeader(11).ValorLido Or
               locArrayHeader(12).Valor <> locArrayHeader(12).ValorLido Or
               locArrayHeader(13).Valor <> locArrayHeader(13).ValorLido Or
               locArrayHeader(14).Valor <> locArrayHeader(14).ValorLido Then
                ' The organograma group covers slots 11 to 14, the same slots that make up the
                ' "|0" group of locDados. A change in any one of them sends a single 28|6.
                If Not glfClasseHistorico.Servico("28|6" & locDados, Nothing) Then
                    glfClasseHistorico = Nothing
                    Exit Function
                End If
            End If

            'lotação:
            If locArrayHeader(17).Valor <> locArrayHeader(17).ValorLido Or
               locArrayHeader(18).Valor <> locArrayHeader(18).ValorLido Or
               locArrayHeader(19).Valor <> locArrayHeader(19).ValorLido Or
               locArrayHeader(20).Valor <> locArrayHeader(20).ValorLido Or
               locArrayHeader(21).Valor <> locArrayHeader(21).ValorLido Or
               locArrayHeader(22).Valor <> locArrayHeader(22).ValorLido Or
               locArrayHeader(23).Valor <> locArrayHeader(23).ValorLido Or
               locArrayHeader(24).Valor <> locArrayHeader(24).ValorLido Or
               locArrayHeader(25).Valor <> locArrayHeader(25).ValorLido Or
               locArrayHeader(26).Valor <> locArrayHeader(26).ValorLido Or
               locArrayHeader(27).Valor <> locArrayHeader(27).ValorLido Or
               locArrayHeader(28).Valor <> locArrayHeader(28).ValorLido Or
               locArrayHeader(29).Valor <> locArrayHeader(29).ValorLido Then
                ' The lotação group covers slots 17 to 29. One 28|7 is sent no matter how many of
                ' these slots changed.
                If Not glfClasseHistorico.Servico("28|7" & locDados, Nothing) Then
                    glfClasseHistorico = Nothing
                    Exit Function
                End If
            End If

            'Banco:
            If locArrayHeader(31).Valor <> locArrayHeader(31).ValorLido Or
               locArrayHeader(32).Valor <> locArrayHeader(32).ValorLido Or
               locArrayHeader(33).Valor <> locArrayHeader(33).ValorLido Or
               locArrayHeader(34).Valor <> locArrayHeader(34).ValorLido Or
               locArrayHeader(35).Valor <> locArrayHeader(35).ValorLido Then
                ' The bank group covers slots 31 to 35 and sends 28|8.
                If Not glfClasseHistorico.Servico("28|8" & locDados, Nothing) Then
                    glfClasseHistorico = Nothing
                    Exit Function
                End If
            End If

            'Fim Grava Header Sistema
            '-------------------------------------
            glfClasseHistorico = Nothing
        End If

        ' Reached both when no slot changed and when every required call succeeded.
        zzzGravaDadosHeaderSistema = True

    End Function
#End Region

#Region " Sub Procedures "
    ''' <summary>
    ''' Applies its rules in sequence, and a later rule overrides an earlier one. With ficha 200805,
    ''' reference 200808 and bloqueio 200803: editing is first switched on, the reference test
    ''' leaves it on, and the bloqueio test switches off FichaFinanceira and mskDtPgto, while
    ''' trgHistorico stays editable.
    ''' </summary>
    Private Sub subHabilitaDadosAlterados()
        ' Before locDataNbcasp the user cannot clear the "consider altered data" box, and
        ' locExecutaReabre is raised.
        If VB6Methods.Format6(mskDtFicha.FormattedText, "yyyymm", 0, 0) < VB6Methods.Format6(locDataNbcasp, "yyyymm", 0, 0) Then
            chkConsDadosAlt.Enabled = False
            chkConsDadosAlt.Value = VBRUN.CheckBoxConstants.vbChecked        'CheckBox Marcado
            locExecutaReabre = True
        Else
            chkConsDadosAlt.Enabled = True
        End If

        'Permitir Edição:
        FichaFinanceira.PermitirEdicao = True
        mskDtPgto.Enabled = True
        Me.trgHistorico.Editable = True

        'SE DATA MENOR OU IGUAL QUE CMTDOREF PERMIT MANUNEÇÃO OS DADOS
        If VB6Methods.Format6(mskDtFicha.FormattedText, "yyyymm", 0, 0) >= VB6Methods.Format6(glbDtRef, "yyyymm", 0, 0) Then
            FichaFinanceira.PermitirEdicao = False
            mskDtPgto.Enabled = False
            Me.trgHistorico.Editable = False
            chkConsDadosAlt.Enabled = False
            chkConsDadosAlt.Value = VBRUN.CheckBoxConstants.vbChecked        'CheckBox Marcado
        End If

        ' Only FichaFinanceira and mskDtPgto are locked here. trgHistorico keeps whatever state
        ' the earlier tests gave it.
        If VB6Methods.Format6(mskDtFicha.FormattedText, "yyyymm", 0, 0) >= VB6Methods.Format6(locDataBloqueio, "yyyymm", 0, 0) Then
            FichaFinanceira.PermitirEdicao = False
            mskDtPgto.Enabled = False
        End If

    End Sub
    ''' <summary>
    ''' Returns early in two cases. If the box is unchecked, everything is locked after the button
    ''' state is refreshed. In read-only mode FichaFinanceira and mskDtPgto are locked, and
    ''' trgHistorico is left as it was. Otherwise the same competência rules as
    ''' subHabilitaDadosAlterados apply.
    ''' </summary>
    Private Sub subHabilitaManutencao()
        If chkConsDadosAlt.Value = VBRUN.CheckBoxConstants.vbUnchecked Then
            FichaFinanceira.ControlarEstadoBotoes()
            FichaFinanceira.PermitirEdicao = False
            mskDtPgto.Enabled = False
            Me.trgHistorico.Editable = False
            Exit Sub
        End If

        ' Neither the competência rules nor ControlarEstadoBotoes run in read-only mode.
        If _somenteConsulta Then
            FichaFinanceira.PermitirEdicao = False
            mskDtPgto.Enabled = False
            Exit Sub
        End If

        'Permitir Edição:
        FichaFinanceira.PermitirEdicao = True
        mskDtPgto.Enabled = True
        Me.trgHistorico.Editable = True

        'SE DATA MENOR OU IGUAL QUE CMTDOREF PERMIT MANUNEÇÃO OS DADOS
        If VB6Methods.Format6(mskDtFicha.FormattedText, "yyyymm", 0, 0) >= VB6Methods.Format6(glbDtRef, "yyyymm", 0, 0) Then
            FichaFinanceira.PermitirEdicao = False
            mskDtPgto.Enabled = False
            Me.trgHistorico.Editable = False
            ' BeginInvoke queues the disable on the form's message loop, so the checkbox is
            ' disabled only after this method has returned. The Value change on the next line
            ' therefore takes effect while the control is still enabled.
            BeginInvoke(
                Sub()
                    chkConsDadosAlt.Enabled = False
                End Sub)
            chkConsDadosAlt.Value = VBRUN.CheckBoxConstants.vbChecked        'CheckBox Marcado
            FichaFinanceira.ControlarEstadoBotoes()
        Else
            FichaFinanceira.ControlarEstadoBotoes()
        End If

        'se a competência for maior ou igual mantem readonly
        If VB6Methods.Format6(mskDtFicha.FormattedText, "yyyymm", 0, 0) >= VB6Methods.Format6(locDataBloqueio, "yyyymm", 0, 0) Then
            ' This bloqueio test runs after ControlarEstadoBotoes has already been called in
            ' either branch above.
            FichaFinanceira.PermitirEdicao = False
            mskDtPgto.Enabled = False
        End If
    End Sub


    ''' <summary>
    ''' Each case prepares a lookup for one header field. Most cases set the SULibrary.modSULIB
    ''' globals (title, table, fields, column names, returned column and SQL) and then call
    ''' supConsultaTabela, which must come last. The faixa, sequence and agency cases instead place
    ''' a key in glbParametro and call modGPLIB.ConsultaTabela. Values not listed here only set the
    ''' connection.
    ''' </summary>
    Private Sub subConsultaTabela(ByVal parLinha As enuInfFuncionario)

        ' Sets the connection for every case, before the branch, including values that match no
        ' case.
        SULibrary.modSUSQL.glbConnect = glbDatabaseEmpresaODBC.Connect

        Select Case parLinha
            Case enuInfFuncionario.enuLocalContraCheque
                SULibrary.modSULIB.glbTituloConsulta = "Local do Contracheque"
                SULibrary.modSULIB.glbNomeTabela = "Lotacao"
                SULibrary.modSULIB.glbCampo = "Lotacao.cdLocal @dsLocal cdLotacao nmLotacao"
                SULibrary.modSULIB.glbNomeColunas = "[Local] [Descrição] [Cód.Lotação] [Nome Lotação]"
                SULibrary.modSULIB.glbTamanhoColunas = "6 40 20 40"
                SULibrary.modSULIB.glbRetorno = "cdLocal"
                SULibrary.modSULIB.glbSQL = "SELECT Lotacao.cdLocal, dsLocal, cdLotacao, nmLotacao " &
                                            "FROM Local, Lotacao"

                ' LIB_UsuarioLocal is consulted twice, once to add UsuarioLocal to FROM and once
                ' to add its join and user filter. The table and its conditions are therefore
                ' always added together, limiting the list to the locals of glbCdUsuario.
                If LIB_UsuarioLocal() Then
                    SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & ", UsuarioLocal"
                End If

                SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " WHERE Lotacao.cdLocal = Local.cdLocal"
                SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " AND cdOrganograma = " & glbcdOrganogramaPrincipal
                SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " AND dtDesativacaoLocal IS NULL"

                If LIB_UsuarioLocal() Then
                    SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " AND UsuarioLocal.cdUsuario = " & SULibrary.modSULIB.glbCdUsuario
                    SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " AND UsuarioLocal.cdLocal = Local.cdLocal"
                End If
                SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " ORDER BY cdLotacao"
                SULibrary.modSULIB.supConsultaTabela("", Nothing)

            Case enuInfFuncionario.enuVinculoEmpregaticio
                SULibrary.modSULIB.glbTituloConsulta = "Vínculo Empresa"
                SULibrary.modSULIB.glbNomeTabela = "VinculoEmpregaticio"
                SULibrary.modSULIB.glbCampo = "[CdVinculoEmpregaticio][DsVinculoEmpregaticio]"
                SULibrary.modSULIB.glbNomeColunas = "[Código] [Descrição]"
                SULibrary.modSULIB.glbRetorno = "CdVinculoEmpregaticio"
                SULibrary.modSULIB.glbSQL = "SELECT * FROM VinculoEmpregaticio ORDER BY DsVinculoEmpregaticio"
                SULibrary.modSULIB.supConsultaTabela("", Nothing)

            Case enuInfFuncionario.enuFuncao
                SULibrary.modSULIB.glbTituloConsulta = "Função"
                SULibrary.modSULIB.glbNomeTabela = "CargoFuncao"
                SULibrary.modSULIB.glbCampo = "[cdFuncao][dsFuncao]"
                SULibrary.modSULIB.glbNomeColunas = "[Código] [Descrição]"
                SULibrary.modSULIB.glbRetorno = "cdFuncao"
                ' The cargo code in slot 11 passes through Val, so an empty slot yields "cdCargo
                ' =0" rather than invalid SQL.
                SULibrary.modSULIB.glbSQL = "SELECT * FROM CargoFuncao " &
                            "WHERE cdCargo =" & CStr(Val(locArrayHeader(11).Valor))
                ' Keeps functions that are not deactivated or that are deactivated on or after
                ' glbDtRef, written as a "#mm/dd/yyyy#" date literal.
                SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL &
                            " and (dtDesativacao is null or dtDesativacao >=#" & VB6Methods.Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "#)"
                SULibrary.modSULIB.supConsultaTabela("", Nothing)

            Case enuInfFuncionario.enuNivel
                SULibrary.modSULIB.glbTituloConsulta = "Nível Salarial por Cargo"
                SULibrary.modSULIB.glbNomeTabela = "CargoSalarioFaixa"
                SULibrary.modSULIB.glbCampo = "[nrNivelCargo][dsNivelCargo]"
                SULibrary.modSULIB.glbNomeColunas = "[Nível][Descrição]"
                SULibrary.modSULIB.glbRetorno = "nrNivelcargo"

                ' DISTINCT returns one row per level of the cargo even when several faixa rows
                ' share that level.
                SULibrary.modSULIB.glbSQL = "SELECT DISTINCT nrNivelCargo, dsNivelCargo FROM CargoSalarioFaixa"
                SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " WHERE cdCargo = " & CStr(Val(locArrayHeader(11).Valor))
                SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " ORDER BY dsNivelCargo"

                SULibrary.modSULIB.supConsultaTabela("", Nothing)

            Case enuInfFuncionario.enuMotivoCargo
                SULibrary.modSULIB.glbTituloConsulta = "Motivo de Progressão do Cargo"
                SULibrary.modSULIB.glbNomeTabela = "MotivoEvolucao"
                SULibrary.modSULIB.glbCampo = "[CdMotivo]@[DsMotivo]"
                SULibrary.modSULIB.glbNomeColunas = "[Código] [Descrição]"
                SULibrary.modSULIB.glbRetorno = "CdMotivo"
                SULibrary.modSULIB.glbSQL = "SELECT * FROM MotivoEvolucao where inSistema <> 'S' ORDER BY cdMotivo, dsMotivo"
                SULibrary.modSULIB.supConsultaTabela("", Nothing)

            Case enuInfFuncionario.enuEstruturaSalarial
                SULibrary.modSULIB.glbTituloConsulta = "Estrutura Salarial"
                SULibrary.modSULIB.glbNomeTabela = "SalarioEstrutura"
                SULibrary.modSULIB.glbCampo = "SalarioEstrutura.cdEstruturaSalarial dsEstruturaSalarial"
                SULibrary.modSULIB.glbNomeColunas = "[Código] [Descrição]"
                SULibrary.modSULIB.glbRetorno = "cdEstruturaSalarial"

                SULibrary.modSULIB.glbSQL = "Select SalarioEstrutura.cdEstruturaSalarial,SalarioEstrutura.dsEstruturaSalarial " &
                            "FROM SalarioEstrutura"
                ' If the user answers yes, a join restricts the list to structures that have faixa
                ' rows for the cargo in slot 11. The GROUP BY collapses the duplicates this join
                ' can produce. If the user answers no, every structure is listed.
                If SULibrary.modSULIB.supFMsgBox("Vincular Estrutura Salarial ao Cargo?", vbYesNo + vbQuestion, 0) = vbYes Then
                    SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " ,CargoSalarioFaixa "
                    SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " WHERE CargoSalarioFaixa.cdCargo =" & CStr(Val(locArrayHeader(11).Valor))
                    SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " AND SalarioEstrutura.cdEstruturaSalarial = CargoSalarioFaixa.cdEstruturaSalarial"
                End If
                SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " GROUP BY SalarioEstrutura.cdEstruturaSalarial,SalarioEstrutura.dsEstruturaSalarial "

                SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " ORDER BY SalarioEstrutura.dsEstruturaSalarial"

                SULibrary.modSULIB.supConsultaTabela("", Nothing)

            Case enuInfFuncionario.enuFaixaSalarial
                If SULibrary.modSULIB.supFMsgBox("Vincular Grupo Faixa Salarial ao Cargo?", vbYesNo + vbQuestion, 0) = vbYes Then
                    ' The key is built from slots 18, 11 and 13, each zero-padded to four digits.
                    ' With slots "3", "25" and "7", a yes gives "000300250007". A no puts a single
                    ' "0" in place of the cargo, giving "000300007".
                    glbParametro = VB6Methods.Format6(Val(locArrayHeader(18).Valor), "0000", 0, 0) & VB6Methods.Format6(Val(locArrayHeader(11).Valor), "0000", 0, 0) & VB6Methods.Format6(Val(locArrayHeader(13).Valor), "0000", 0, 0)
                Else
                    glbParametro = VB6Methods.Format6(Val(locArrayHeader(18).Valor), "0000", 0, 0) & 0 & VB6Methods.Format6(Val(locArrayHeader(13).Valor), "0000", 0, 0)
                End If
                modGPLIB.ConsultaTabela("GrupoSalarioFaixa", "")

            Case enuInfFuncionario.enuSqFaixa
                ' The key joins slot 18 (four digits), slot 19 (five digits), slot 13 (four
                ' digits) and slot 11 (four digits). With slots 18 "3", 19 "12", 13 "7" and 11
                ' "25", the key is "00030001200070025".
                glbParametro = VB6Methods.Format6(Val(locArrayHeader(18).Valor), "0000", 0, 0) & VB6Methods.Format6(Val(locArrayHeader(19).Valor), "00000", 0, 0) _
                             & VB6Methods.Format6(Val(locArrayHeader(13).Valor), "0000", 0, 0) & VB6Methods.Format6(Val(locArrayHeader(11).Valor), "0000", 0, 0)
                modGPLIB.ConsultaTabela("CargoSalarioFaixa", "")

            Case enuInfFuncionario.enuMotivoSalario
                SULibrary.modSULIB.glbTituloConsulta = "Motivo da Evolução Salarial"
                SULibrary.modSULIB.glbNomeTabela = "MotivoEvolucao"
                SULibrary.modSULIB.glbCampo = "[cdMotivo][dsMotivo]"
                SULibrary.modSULIB.glbNomeColunas = "[Código] [Descrição]"
                SULibrary.modSULIB.glbRetorno = "cdMotivo"
                ' Shows the same table and system-motive filter as the cargo motive lookup, but
                ' without an ORDER BY.
                SULibrary.modSULIB.glbSQL = "SELECT * FROM MotivoEvolucao WHERE inSistema <> 'S'"
                SULibrary.modSULIB.supConsultaTabela("", Nothing)

            Case enuInfFuncionario.enuAgenciaContaCorrente
                ' glbParametro carries the bank slot 31, passed through TrataNulo, to the agency
                ' lookup.
                glbParametro = TrataNulo(locArrayHeader(31).Valor, "V")
                modGPLIB.ConsultaTabela("Agência", "")
        End Select

    End Sub
#End Region

End Class
