' Allocates the next process number and the next modality number for a procurement record from the
' per-year counters in ParametrosNumeracao, and hands them back through the ByRef parProcesso and
' parModalidade. Type 0 and tpPesquisaInformal each work on a single counter and usually return
' early. The remaining types read the process counter plus a modality counter chosen by parTIPO
' and parTpModalidade, then meet at a common ceiling check, a conditional UPDATE and a shared
' exit. A zero request takes counter plus one, a larger supplied number is accepted and written,
' and a smaller one is mostly kept without touching the table. Missing setup, overflow and runtime
' errors show a message box and return False.
Option Strict Off
Option Explicit On

Imports [AS].Comum.modEnuProcessoLC
Imports LC.Resources
Imports SULibrary
Imports VBLibrary
Imports VisualBasic6_Support
Partial Public Module modLCLIB

	''' <summary>
	''' Returns True when numbers were assigned or parAtualiza is set, and False after any message
	''' box. A nonzero parProcesso or parModalidade on entry is taken as a number the caller already
	''' chose, not as a request for the next one.
	''' </summary>
	Public Function funProximoProcesso(ByVal parAtualiza As Short, ByVal parAno As Short, ByVal parTIPO As Short, ByVal parTpModalidade As Short, ByRef parProcesso As Object, ByRef parModalidade As Object, Optional ByVal parUnidadeGestora As Short = 0) As Boolean
		
		Dim rsNumero As DAORecordset
		' mudaNumero and mudaModalidade are Booleans kept in Short. They must only ever hold -1 or
		' 0, because the final branch combines them with bitwise And/Not, and Not 1 would give -2,
		' which still counts as true.
		Dim mudaNumero As Short
		Dim mudaModalidade As Short
        ' Column name of the modality counter chosen below; it is spliced directly into the final
        ' UPDATE text.
        Dim strModalidade As String
		Dim novoNumero As Integer
        Dim novaModalidade As Integer
		
        strModalidade = ""
		
        Try
            ' The result stays False unless a path reaches an explicit True, so every early GoTo
            ' to the end label reports failure.
            funProximoProcesso = False

            ' Any nonzero parAtualiza skips numbering entirely and reports success, leaving both
            ' ByRef values as they came in.
            If parAtualiza Then
                funProximoProcesso = True
                GoTo funProximoProcesso_End_Renamed
            End If

            ' The unit code is replaced by funPesquisaSequenciaUG's result before any query, and
            ' that replaced value is what every cdUnidadeGestora filter below uses.
            parUnidadeGestora = funPesquisaSequenciaUG(parUnidadeGestora, parAno)

            ' Type 0 numbers against nrSequenciaPesquisa alone; it only reaches the shared code at
            ' VerificaModalidade when the supplied number is not above the counter.
            If parTIPO = 0 Then
                If glbPlataforma = ModEnum.tpPlataforma.tpPlataformaSQLServer Then
                    ' UPDLOCK makes SQL Server take update locks on the counter row. While a
                    ' transaction is open, a second caller doing the same read waits instead of
                    ' receiving the same value.
                    glbSQL = "SELECT nrSequenciaPesquisa, nrSequenciaConcorrencia FROM ParametrosNumeracao WITH (UPDLOCK) WHERE dtAnoProcesso = " & CStr(parAno)
                    glbSQL = glbSQL & " AND cdUnidadeGestora = " & CStr(parUnidadeGestora)
                    If Not supCreateRecordset(glbSQL, tpConsulta.tpExecute, glbDatabase, glbDataBaseODBC, TipoRecordset.tpDynaset, glbPlataforma, rsNumero) Then
                        GoTo funProximoProcesso_End_Renamed
                    Else
                        ' Skips the non-SQL Server query; both platforms then run the same checks.
                        GoTo ProximoProcesso1
                    End If
                Else
                    glbSQL = "SELECT nrSequenciaPesquisa, nrSequenciaConcorrencia FROM ParametrosNumeracao WHERE dtAnoProcesso = " & CStr(parAno)
                    glbSQL = glbSQL & " AND cdUnidadeGestora = " & CStr(parUnidadeGestora)
                    If Not supCreateRecordset(glbSQL, tpConsulta.tpExecute, glbDatabase, glbDataBaseODBC, TipoRecordset.tpDynaset, glbPlataforma, rsNumero) Then
                        GoTo funProximoProcesso_End_Renamed
                    End If
                End If

ProximoProcesso1:
                ' A missing row or a null counter both mean the year's parameters were never set
                ' up; the user is told and the function returns False.
                If rsNumero.EOF Then rsNumero.Close() : supSMsgBox("Parâmetros para o ano de " & CStr(parAno) & " ainda não foram atualizados.", ModEnum.SUMsgBoxStyle.msOK + ModEnum.SUMsgBoxStyle.msExclamation) : GoTo funProximoProcesso_End_Renamed

                If IsNull(rsNumero.Fields("nrSequenciaPesquisa").Value) Then rsNumero.Close() : supSMsgBox("Parâmetros para o ano de " & CStr(parAno) & " ainda não foram atualizados.", ModEnum.SUMsgBoxStyle.msOK + ModEnum.SUMsgBoxStyle.msExclamation) : GoTo funProximoProcesso_End_Renamed

                ' Val is used as a Boolean: zero or non-numeric text asks for counter+1, and
                ' anything else is a supplied number. With a stored value of 41, parProcesso 0
                ' gives 42 and writes it, 50 gives 50 and writes it, and 41 or 30 is kept and
                ' nothing is written.
                If Val(parProcesso) Then
                    If Val(parProcesso) > rsNumero.Fields("nrSequenciaPesquisa").Value Then
                        novoNumero = parProcesso
                    Else
                        novoNumero = CInt(parProcesso)
                        mudaNumero = False
                        ' This jump skips the -1 initialisation further down, so both flags are 0.
                        ' VerificaModalidade then falls through to FinalizaNumeracao, which closes
                        ' rsNumero, returns True and sets parModalidade to novaModalidade, which
                        ' is still 0 on this path.
                        GoTo VerificaModalidade
                    End If
                Else
                    novoNumero = rsNumero.Fields("nrSequenciaPesquisa").Value + 1
                    ' The concurrency counter plus one is handed back in parModalidade, but this
                    ' branch does not write it to the table.
                    novaModalidade = rsNumero.Fields("nrSequenciaConcorrencia").Value + 1
                End If

                rsNumero.Close()

                'Grava o último número sequencial
                parProcesso = novoNumero
                ' When a larger supplied number was accepted, novaModalidade was never assigned on
                ' this path, so parModalidade comes back as 0.
                parModalidade = novaModalidade
                glbSQL = "UPDATE ParametrosNumeracao SET "
                ' The counter is written only when the number is counter+1 or a larger supplied
                ' value, so from this path it can only move forward.
                glbSQL = glbSQL & " nrSequenciaPesquisa = " & parProcesso
                glbSQL = glbSQL & " WHERE "
                glbSQL = glbSQL & "dtAnoProcesso = " & CStr(parAno)
                If Not supCreateRecordset(glbSQL, tpConsulta.tpExecute, glbDatabase, glbDataBaseODBC, TipoRecordset.tpSnapshot, glbPlataforma) Then
                    GoTo funProximoProcesso_End_Renamed
                End If
                funProximoProcesso = True

                GoTo funProximoProcesso_End_Renamed
            ElseIf parTIPO = ModEnum.TipoCadastro.tpPesquisaInformal Then
                If glbPlataforma = ModEnum.tpPlataforma.tpPlataformaSQLServer Then
                    glbSQL = "SELECT nrSequenciaReserva FROM ParametrosNumeracao WITH (UPDLOCK) WHERE dtAnoProcesso = " & CStr(parAno)
                    glbSQL = glbSQL & " AND cdUnidadeGestora = " & CStr(parUnidadeGestora)
                    If Not supCreateRecordset(glbSQL, tpConsulta.tpExecute, glbDatabase, glbDataBaseODBC, TipoRecordset.tpDynaset, glbPlataforma, rsNumero) Then
                        GoTo funProximoProcesso_End_Renamed
                    Else
                        GoTo ProximoProcesso_Informal
                    End If
                Else
                    glbSQL = "SELECT nrSequenciaReserva FROM ParametrosNumeracao WHERE dtAnoProcesso = " & CStr(parAno)
                    glbSQL = glbSQL & " AND cdUnidadeGestora = " & CStr(parUnidadeGestora)
                    If Not supCreateRecordset(glbSQL, tpConsulta.tpExecute, glbDatabase, glbDataBaseODBC, TipoRecordset.tpDynaset, glbPlataforma, rsNumero) Then
                        GoTo funProximoProcesso_End_Renamed
                    End If
                End If

ProximoProcesso_Informal:
                If rsNumero.EOF Then rsNumero.Close() : supSMsgBox("Parâmetros para o ano de " & CStr(parAno) & " ainda não foram atualizados.", ModEnum.SUMsgBoxStyle.msOK + ModEnum.SUMsgBoxStyle.msExclamation) : GoTo funProximoProcesso_End_Renamed

                If IsNull(rsNumero.Fields("nrSequenciaReserva").Value) Then rsNumero.Close() : supSMsgBox("Parâmetros para o ano de " & CStr(parAno) & " ainda não foram atualizados.", ModEnum.SUMsgBoxStyle.msOK + ModEnum.SUMsgBoxStyle.msExclamation) : GoTo funProximoProcesso_End_Renamed

                If Val(parProcesso) Then
                    If Val(parProcesso) > rsNumero.Fields("nrSequenciaReserva").Value Then
                        novoNumero = parProcesso
                    Else
                        novoNumero = CInt(parProcesso)
                        mudaNumero = False
                        ' This is the same fall-through as in the type 0 branch: nothing is
                        ' written, True is returned and parModalidade becomes 0.
                        GoTo VerificaModalidade
                    End If
                Else
                    novoNumero = rsNumero.Fields("nrSequenciaReserva").Value + 1
                End If

                rsNumero.Close()

                'Grava o último número sequencial
                parProcesso = novoNumero
                glbSQL = "UPDATE ParametrosNumeracao SET "
                glbSQL = glbSQL & " nrSequenciaReserva = " & parProcesso
                glbSQL = glbSQL & " WHERE "
                glbSQL = glbSQL & "dtAnoProcesso = " & CStr(parAno)
                If Not supCreateRecordset(glbSQL, tpConsulta.tpExecute, glbDatabase, glbDataBaseODBC, TipoRecordset.tpSnapshot, glbPlataforma) Then
                    GoTo funProximoProcesso_End_Renamed
                End If
                funProximoProcesso = True

                GoTo funProximoProcesso_End_Renamed
            End If

            ' -1 is VB's True. Both counters are assumed to change until a supplied number at or
            ' below its stored value clears a flag.
            mudaNumero = -1
            mudaModalidade = -1

            If glbPlataforma = ModEnum.tpPlataforma.tpPlataformaSQLServer Then
                ' This first read filters by year only, so the process counter comes from the
                ' first row returned for the year, which is not necessarily this unit's row.
                glbSQL = "SELECT * FROM ParametrosNumeracao WITH (UPDLOCK) WHERE dtAnoProcesso = " & CStr(parAno)
                If Not supCreateRecordset(glbSQL, tpConsulta.tpExecute, glbDatabase, glbDataBaseODBC, TipoRecordset.tpDynaset, glbPlataforma, rsNumero) Then
                    GoTo funProximoProcesso_End_Renamed
                End If
            Else
                glbSQL = "SELECT * FROM ParametrosNumeracao WHERE dtAnoProcesso = " & CStr(parAno)
                If Not supCreateRecordset(glbSQL, tpConsulta.tpExecute, glbDatabase, glbDataBaseODBC, TipoRecordset.tpDynaset, glbPlataforma, rsNumero) Then
                    GoTo funProximoProcesso_End_Renamed
                End If
            End If

            If rsNumero.EOF Then rsNumero.Close() : supSMsgBox("Parâmetros para o ano de " & CStr(parAno) & " ainda não foram atualizados.", ModEnum.SUMsgBoxStyle.msOK + ModEnum.SUMsgBoxStyle.msExclamation) : GoTo funProximoProcesso_End_Renamed

            If IsNull(rsNumero.Fields("nrSequenciaProcesso").Value) Then rsNumero.Close() : supSMsgBox("Parâmetros para o ano de " & CStr(parAno) & " ainda não foram atualizados.", ModEnum.SUMsgBoxStyle.msOK + ModEnum.SUMsgBoxStyle.msExclamation) : GoTo funProximoProcesso_End_Renamed

            ' Process number rule with a stored value of 120: 0 gives 121, and 120 also gives 121
            ' because an equal value is bumped. 130 gives 130 and is written. 100 stays 100 and
            ' clears mudaNumero, so the counter is not written.
            If Val(parProcesso) Then
                If Val(parProcesso) = rsNumero.Fields("nrSequenciaProcesso").Value Then
                    novoNumero = CInt(parProcesso + 1)
                ElseIf Val(parProcesso) > rsNumero.Fields("nrSequenciaProcesso").Value Then
                    novoNumero = parProcesso
                Else
                    novoNumero = CInt(parProcesso)
                    mudaNumero = False
                End If
            Else
                novoNumero = rsNumero.Fields("nrSequenciaProcesso").Value + 1
            End If

            ' Six-digit ceiling. supRollback is called, the mouse pointer is reset and False is
            ' returned. Example: a stored 999999 with parProcesso 0 gives 1000000 and stops here.
            If novoNumero > 999999 Then
                supRollback()
                supSMsgBox("A numeração de processo atingiu o seu limite máximo!" & Chr(13) & "Operação cancelada.", ModEnum.SUMsgBoxStyle.msOK + ModEnum.SUMsgBoxStyle.msExclamation)
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                GoTo funProximoProcesso_End_Renamed
            End If

            ' rsNumero is reopened on the unit's own row. The modality counters are read from it,
            ' and the final UPDATE writes back to that same row.
            If glbPlataforma = ModEnum.tpPlataforma.tpPlataformaSQLServer Then
                glbSQL = "SELECT * FROM ParametrosNumeracao WITH (UPDLOCK) WHERE dtAnoProcesso = " & CStr(parAno)
                glbSQL = glbSQL & " AND cdUnidadeGestora = " & CStr(Val(parUnidadeGestora))
                If Not supCreateRecordset(glbSQL, tpConsulta.tpExecute, glbDatabase, glbDataBaseODBC, TipoRecordset.tpDynaset, glbPlataforma, rsNumero) Then
                    GoTo funProximoProcesso_End_Renamed
                End If
            Else
                glbSQL = "SELECT * FROM ParametrosNumeracao WHERE dtAnoProcesso = " & CStr(parAno)
                glbSQL = glbSQL & " AND cdUnidadeGestora = " & CStr(Val(parUnidadeGestora))
                If Not supCreateRecordset(glbSQL, tpConsulta.tpExecute, glbDatabase, glbDataBaseODBC, TipoRecordset.tpDynaset, glbPlataforma, rsNumero) Then
                    GoTo funProximoProcesso_End_Renamed
                End If
            End If

            If rsNumero.EOF Then rsNumero.Close() : supSMsgBox("Parâmetros para o ano de " & CStr(parAno) & " ainda não foram atualizados.", ModEnum.SUMsgBoxStyle.msOK + ModEnum.SUMsgBoxStyle.msExclamation) : GoTo funProximoProcesso_End_Renamed

            If IsNull(rsNumero.Fields("nrSequenciaProcesso").Value) Then rsNumero.Close() : supSMsgBox("Parâmetros para o ano de " & CStr(parAno) & " ainda não foram atualizados.", ModEnum.SUMsgBoxStyle.msOK + ModEnum.SUMsgBoxStyle.msExclamation) : GoTo funProximoProcesso_End_Renamed

            ' Among the modality counters, only this one bumps an equal supplied value. With
            ' nrSequenciaDispensavel at 7, parModalidade 7 gives 8, 9 gives 9 and is written, and
            ' 5 is kept unwritten.
            If parTIPO = ModEnum.TipoCadastro.tpModalidadeDispensa Then
                strModalidade = "nrSequenciaDispensavel"
                If Val(parModalidade) Then
                    If Val(parModalidade) = rsNumero.Fields("nrSequenciaDispensavel").Value Then
                        novaModalidade = CInt(parModalidade + 1)
                    ElseIf Val(parModalidade) > rsNumero.Fields("nrSequenciaDispensavel").Value Then
                        novaModalidade = CInt(parModalidade)
                    Else
                        novaModalidade = CInt(parModalidade)
                        mudaModalidade = False
                    End If
                Else
                    novaModalidade = rsNumero.Fields("nrSequenciaDispensavel").Value + 1
                End If
            ElseIf parTIPO = ModEnum.TipoCadastro.tpDispensa Then
                ' Here an equal supplied value is not bumped: it is kept and clears
                ' mudaModalidade.
                strModalidade = "nrSequenciaDispensa"
                If Val(parModalidade) Then
                    If Val(parModalidade) > rsNumero.Fields("nrSequenciaDispensa").Value Then
                        novaModalidade = CInt(parModalidade)
                    Else
                        novaModalidade = CInt(parModalidade)
                        mudaModalidade = False
                    End If
                Else
                    novaModalidade = rsNumero.Fields("nrSequenciaDispensa").Value + 1
                End If
            ElseIf parTIPO = ModEnum.TipoCadastro.tpModalidadeInexigibilidade Then
                ' The column is chosen by parTpModalidade. Any other value leaves strModalidade
                ' empty for the field lookups and the UPDATE that follow.
                Select Case parTpModalidade
                    Case ModEnum.TipoPesquisaMercado.pmInexigibilidade
                        strModalidade = "nrSequenciaInexigibilidade"
                    Case ModEnum.TipoPesquisaMercado.pmChamamentoPublico
                        strModalidade = "nrSequenciaChamamento"
                End Select
                If Val(parModalidade) Then
                    If Val(parModalidade) > rsNumero.Fields(strModalidade).Value Then
                        novaModalidade = CInt(parModalidade)
                    Else
                        novaModalidade = CInt(parModalidade)
                        mudaModalidade = False
                    End If
                Else
                    novaModalidade = rsNumero.Fields(strModalidade).Value + 1
                End If
            ElseIf parTIPO = ModEnum.TipoCadastro.tpLicitacao Then
                ' Several kinds share a counter. Concorrencia, international Concorrencia and RDC
                ' all use nrSequenciaConcorrencia, and TomadaPrecos and CartaConvite both use
                ' nrSequenciaTomadaPreco, so numbers are unique across each group, not per kind.
                Select Case parTpModalidade
                    Case ModEnum.TipoLicitacao.tpConcorrencia
                        strModalidade = "nrSequenciaConcorrencia"
                        If Val(parModalidade) Then
                            If Val(parModalidade) > rsNumero.Fields("nrSequenciaConcorrencia").Value Then
                                novaModalidade = parModalidade
                            Else
                                novaModalidade = CInt(parModalidade)
                                mudaModalidade = False
                            End If
                        Else
                            novaModalidade = rsNumero.Fields("nrSequenciaConcorrencia").Value + 1
                        End If

                    Case ModEnum.TipoLicitacao.tpConcorrenciaInternacional
                        strModalidade = "nrSequenciaConcorrencia"
                        If Val(parModalidade) Then
                            If Val(parModalidade) > rsNumero.Fields("nrSequenciaConcorrencia").Value Then
                                novaModalidade = parModalidade
                            Else
                                novaModalidade = CInt(parModalidade)
                                mudaModalidade = False
                            End If
                        Else
                            novaModalidade = rsNumero.Fields("nrSequenciaConcorrencia").Value + 1
                        End If

                    Case ModEnum.TipoLicitacao.tpTomadaPrecos
                        strModalidade = "nrSequenciaTomadaPreco"
                        If Val(parModalidade) Then
                            If Val(parModalidade) > rsNumero.Fields("nrSequenciaTomadaPreco").Value Then
                                novaModalidade = parModalidade
                            Else
                                novaModalidade = CInt(parModalidade)
                                mudaModalidade = False
                            End If
                        Else
                            novaModalidade = rsNumero.Fields("nrSequenciaTomadaPreco").Value + 1
                        End If

                    Case ModEnum.TipoLicitacao.tpConvite
                        strModalidade = "nrSequenciaConvite"
                        If Val(parModalidade) Then
                            If Val(parModalidade) > rsNumero.Fields("nrSequenciaConvite").Value Then
                                novaModalidade = parModalidade
                            Else
                                novaModalidade = CInt(parModalidade)
                                mudaModalidade = False
                            End If
                        Else
                            novaModalidade = rsNumero.Fields("nrSequenciaConvite").Value + 1
                        End If

                    Case ModEnum.TipoLicitacao.tpConcurso
                        strModalidade = "nrSequenciaConcurso"
                        If Val(parModalidade) Then
                            If Val(parModalidade) > rsNumero.Fields("nrSequenciaConcurso").Value Then
                                novaModalidade = parModalidade
                            Else
                                novaModalidade = CInt(parModalidade)
                                mudaModalidade = False
                            End If
                        Else
                            novaModalidade = rsNumero.Fields("nrSequenciaConcurso").Value + 1
                        End If

                    Case ModEnum.TipoLicitacao.tpLeilao
                        strModalidade = "nrSequenciaLeilao"
                        If Val(parModalidade) Then
                            If Val(parModalidade) > rsNumero.Fields("nrSequenciaLeilao").Value Then
                                novaModalidade = parModalidade
                            Else
                                novaModalidade = CInt(parModalidade)
                                mudaModalidade = False
                            End If
                        Else
                            novaModalidade = rsNumero.Fields("nrSequenciaLeilao").Value + 1
                        End If

                    Case ModEnum.TipoLicitacao.tpRDC
                        strModalidade = "nrSequenciaConcorrencia"
                        If Val(parModalidade) Then
                            If Val(parModalidade) > rsNumero.Fields("nrSequenciaConcorrencia").Value Then
                                novaModalidade = parModalidade
                            Else
                                novaModalidade = CInt(parModalidade)
                                mudaModalidade = False
                            End If
                        Else
                            novaModalidade = rsNumero.Fields("nrSequenciaConcorrencia").Value + 1
                        End If

                    Case ModEnum.TipoLicitacao.tpCartaConvite
                        strModalidade = "nrSequenciaTomadaPreco"
                        If Val(parModalidade) Then
                            If Val(parModalidade) > rsNumero.Fields("nrSequenciaTomadaPreco").Value Then
                                novaModalidade = parModalidade
                            Else
                                novaModalidade = CInt(parModalidade)
                                mudaModalidade = False
                            End If
                        Else
                            novaModalidade = rsNumero.Fields("nrSequenciaTomadaPreco").Value + 1
                        End If

                    Case ModEnum.TipoLicitacao.tpPregao
                        strModalidade = "nrSequenciaPregao"
                        If Val(parModalidade) Then
                            ' Pregao is the only counter whose null is read as 0 instead of being
                            ' reported as missing setup. A unit with no pregão counter yet
                            ' therefore starts at 1.
                            If Val(parModalidade) > If(IsNull(rsNumero.Fields("nrSequenciaPregao").Value), 0, rsNumero.Fields("nrSequenciaPregao").Value) Then
                                novaModalidade = parModalidade
                            Else
                                novaModalidade = CInt(parModalidade)
                                mudaModalidade = False
                            End If
                        Else
                            novaModalidade = If(IsNull(rsNumero.Fields("nrSequenciaPregao").Value), 0, rsNumero.Fields("nrSequenciaPregao").Value) + 1
                        End If

                End Select
            End If

' Reached from the type 0 and informal jumps as well as from the general path. The modality number
' is held to the same six-digit ceiling as the process number.
VerificaModalidade:
            If novaModalidade > 999999 Then
                supRollback()
                supSMsgBox("A numeração da modalidade atingiu o seu limite máximo!" & Chr(13) & "Operação cancelada.", ModEnum.SUMsgBoxStyle.msOK + ModEnum.SUMsgBoxStyle.msExclamation)
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                GoTo funProximoProcesso_End_Renamed
            End If

            ' This UPDATE filters by year alone, so every unit's row for the year receives the new
            ' process number. Together with the year-only read above, this keeps
            ' nrSequenciaProcesso common to all units.
            If mudaNumero Then
                'Grava o último número sequencial
                glbSQL = "UPDATE ParametrosNumeracao SET "
                glbSQL = glbSQL & " nrSequenciaProcesso = " & novoNumero
                glbSQL = glbSQL & " WHERE "
                glbSQL = glbSQL & "dtAnoProcesso = " & CStr(parAno)
                If Not supCreateRecordset(glbSQL, tpConsulta.tpExecute, glbDatabase, glbDataBaseODBC, TipoRecordset.tpSnapshot, glbPlataforma) Then
                    GoTo funProximoProcesso_End_Renamed
                End If
            End If

            'Grava o último número sequencial
            glbSQL = "UPDATE ParametrosNumeracao SET "

            ' Because both flags hold only -1 or 0, bitwise And and Not behave as logical
            ' operators here. The four branches cover every combination of which counters must
            ' move.
            If (mudaNumero And mudaModalidade) Then
                ' When DispensasLimiteJustificativaMesmaSequencia returns True for this type and
                ' year, nrSequenciaDispensa and nrSequenciaDispensavel both receive the same value
                ' regardless of strModalidade, so the two columns advance together.
                If glbParametrosGerais.DispensasLimiteJustificativaMesmaSequencia(parTIPO, parAno) Then
                    glbSQL = glbSQL & " nrSequenciaProcesso = " & novoNumero
                    glbSQL = glbSQL & ", nrSequenciaDispensa = " & novaModalidade
                    glbSQL = glbSQL & ", nrSequenciaDispensavel = " & novaModalidade
                Else
                    glbSQL = glbSQL & " nrSequenciaProcesso = " & novoNumero
                    glbSQL = glbSQL & "," & strModalidade & " = " & novaModalidade
                End If
            ElseIf (mudaNumero And Not mudaModalidade) Then
                glbSQL = glbSQL & " nrSequenciaProcesso = " & novoNumero
            ElseIf (Not mudaNumero And mudaModalidade) Then
                ' This is the same shared dispensa/dispensável write as above, without touching
                ' the process counter, which was not moved.
                If glbParametrosGerais.DispensasLimiteJustificativaMesmaSequencia(parTIPO, parAno) Then
                    glbSQL = glbSQL & " nrSequenciaDispensa = " & novaModalidade
                    glbSQL = glbSQL & ", nrSequenciaDispensavel = " & novaModalidade
                Else
                    glbSQL = glbSQL & strModalidade & " = " & novaModalidade
                End If
            ElseIf (Not mudaNumero And Not mudaModalidade) Then
                ' Nothing is written here, because both numbers were supplied at or below their
                ' counters, or a type 0 or informal jump arrived with both flags at 0.
                GoTo FinalizaNumeracao
            End If

            glbSQL = glbSQL & " WHERE "
            glbSQL = glbSQL & "dtAnoProcesso = " & CStr(parAno)
            ' Unlike the process-only UPDATE, this one targets the unit's row, which is the row
            ' the modality counter was read from.
            glbSQL = glbSQL & " AND cdUnidadeGestora = " & CStr(parUnidadeGestora)
            If Not supCreateRecordset(glbSQL, tpConsulta.tpExecute, glbDatabase, glbDataBaseODBC, TipoRecordset.tpSnapshot, glbPlataforma) Then
                GoTo funProximoProcesso_End_Renamed
            End If

FinalizaNumeracao:
            ' The general path and the type 0 and informal jumps all end here. This closes
            ' whichever recordset rsNumero holds and hands the final numbers back through the
            ' ByRef parameters.
            rsNumero.Close()
            parModalidade = novaModalidade
            parProcesso = novoNumero
            funProximoProcesso = True

            GoTo funProximoProcesso_End_Renamed

        Catch ex As Exception
            ' Any runtime error, such as a failing conversion of the Object parameters, is shown
            ' through supRetornaErroTraduzido. Because True is only assigned right before an exit
            ' jump, the function returns False here.
            supSMsgBox(supRetornaErroTraduzido(Err, True), ModEnum.SUMsgBoxStyle.msOK + ModEnum.SUMsgBoxStyle.msCritical)
        End Try
		
' This is the single exit label; every GoTo above lands here, and the function returns whatever
' value was last assigned to funProximoProcesso.
funProximoProcesso_End_Renamed: 
		
	End Function
End Module
