' Loads a chain of report snapshots for the current employee and contract, plus a helper that
' reads or tests a field across a snapshot's rows. CarregaSnapshot52 takes the matricula and
' contract from the current row of snapshot 0. Snapshots 53 to 57 each look up one code found on
' the current row of snapshot 52, so 52 must be loaded and positioned first. CarregaSnapshot58
' totals service time. Each loader returns early when its ArrayHabilitaSnapshot flag is off and
' appends MontaFiltroGerador text when parGerador is nonzero. A failed query sets
' glbRelatorioCancelado, and glbMaiorOcorrencia is raised to the largest row count loaded so far.
Option Strict Off
Option Explicit On

Imports GP.DAO
Imports GP.Calculo
Imports VBLibrary
Imports SULibrary

Partial Public Module modFILTRO
    Friend Enum enuTipoTabelaArray
        enuTipoTabelaArray_HISTORICO_TEMPO_SERVICO_REVERSAO = 51
    End Enum

    ''' <summary>
    ''' Builds one row per functional event of the employee's person. Each row repeats job-start
    ''' dates, internship data, the professional registry document and the latest salary validity
    ''' date.
    ''' </summary>
    Public Sub CarregaSnapshot52(parGerador As Short)
        Dim locSQL As String

        locSQL = ""

        ' When the snapshot is disabled, nothing is queried and ArraySnapshot(52) is left as it
        ' was. The loaders 53 to 57 still read it later.
        If ArrayHabilitaSnapshot(52) = False Then Exit Sub

        locSQL = "SELECT" & vbCrLf
        locSQL = locSQL & " F.dtInicioCargo                         AS dtInicioCargo," & vbCrLf
        locSQL = locSQL & " F.dtInicioNivel                         AS dtInicioNivel," & vbCrLf
        locSQL = locSQL & " F.dtInicioFaixa                         AS dtInicioFaixa," & vbCrLf
        ' MAX is the only aggregate, so every other selected expression must be repeated in the
        ' GROUP BY list below. A column added here without the matching GROUP BY entry makes the
        ' query fail.
        locSQL = locSQL & " MAX(HS.dtValidade)                      AS dtValidade," & vbCrLf
        locSQL = locSQL & " FE.cdnatEstagio                         AS cdnatEstagio," & vbCrLf
        locSQL = locSQL & " FE.cdnivEstagio                         AS cdnivEstagio," & vbCrLf
        locSQL = locSQL & " FE.dsareaEstagio                        AS dsareaEstagio," & vbCrLf
        locSQL = locSQL & " FE.nrApoliceSeguroEstagio               AS nrApoliceSeguroEstagio," & vbCrLf
        locSQL = locSQL & " FE.vlBolsaEstagio                       AS vlBolsaEstagio," & vbCrLf
        locSQL = locSQL & " FE.dtPrevistaTerminoEstagio             AS dtPrevistaTerminoEstagio," & vbCrLf
        locSQL = locSQL & " FE.ID_ENT_EXT_INST_ENSINO               AS ID_ENT_EXT_INST_ENSINO," & vbCrLf
        locSQL = locSQL & " FE.ID_ENT_EXT_AGENTE_INTEGR             AS ID_ENT_EXT_AGENTE_INTEGR," & vbCrLf
        locSQL = locSQL & " FE.cdPessoaSupervisorEstagio            AS cdPessoaSupervisorEstagio," & vbCrLf
        locSQL = locSQL & " P.nrRegistroOC                          AS nrRegistroOC," & vbCrLf
        locSQL = locSQL & " P.dsOrgaoEmissorOC                      AS dsOrgaoEmissorOC," & vbCrLf
        locSQL = locSQL & " P.dtExpedicaoOC                         AS dtExpedicaoOC," & vbCrLf
        locSQL = locSQL & " P.dtValidadeOC                          AS dtValidadeOC," & vbCrLf

        '-- parte referente a histórico de ocorrências
        locSQL = locSQL & " EF.dtEventoOcorrencia                   AS dtEventoOcorrencia," & vbCrLf
        locSQL = locSQL & " EF.dtFimOcorrencia                      AS dtFimOcorrencia," & vbCrLf
        locSQL = locSQL & " EF.cdEvento                             AS cdEvento," & vbCrLf
        locSQL = locSQL & " E.dsEvento                              AS dsEvento," & vbCrLf
        locSQL = locSQL & " EF.cdOcorrencia                         AS cdOcorrencia," & vbCrLf
        locSQL = locSQL & " EO.dsOcorrencia                         AS dsOcorrencia," & vbCrLf
        locSQL = locSQL & " EF.cdNivel                              AS cdNivel," & vbCrLf
        locSQL = locSQL & " EON.dsNivel                             AS dsNivel," & vbCrLf
        ' The same Convert expression is repeated as the last GROUP BY item so grouping matches.
        ' Only the first 128 characters of the observation are returned.
        locSQL = locSQL & " Convert(Varchar(128),EF.dsObservacao)   AS dsObservacao" & vbCrLf

        locSQL = locSQL & "FROM FUNCIONARIO F " & vbCrLf

        ' A LEFT JOIN means an employee with no salary history still yields rows, with a null
        ' dtValidade. The same holds for the internship join below.
        locSQL = locSQL & "LEFT JOIN HISTORICOSALARIAL HS " & vbCrLf
        locSQL = locSQL & "ON HS.CdMatricula = F.cdMatricula " & vbCrLf
        locSQL = locSQL & "AND HS.SqContrato = F.SqContrato " & vbCrLf

        locSQL = locSQL & "LEFT JOIN FuncionarioEstagio FE " & vbCrLf
        locSQL = locSQL & "ON FE.cdMatricula = F.cdMatricula " & vbCrLf
        locSQL = locSQL & "AND FE.sqContrato = F.sqContrato " & vbCrLf

        ' This is an INNER JOIN, so an employee whose person row is missing returns no rows at
        ' all.
        locSQL = locSQL & "INNER JOIN PESSOA P " & vbCrLf
        locSQL = locSQL & "ON P.CdPessoa = F.CdPessoa " & vbCrLf

        '-- parte referente a histórico de ocorrências
        locSQL = locSQL & "LEFT JOIN EVENTOFUNCIONAL EF " & vbCrLf
        ' Events are matched by person, not by matricula and contract, so events from every
        ' contract of that person appear. Each event adds a row, which is why RecordCount feeds
        ' glbMaiorOcorrencia.
        locSQL = locSQL & "ON EF.CdPessoa = P.CdPessoa " & vbCrLf

        locSQL = locSQL & "LEFT JOIN EVENTO E " & vbCrLf
        locSQL = locSQL & "ON E.cdEvento = EF.cdEvento " & vbCrLf

        locSQL = locSQL & "LEFT JOIN EVENTOOCORRENCIA EO " & vbCrLf
        locSQL = locSQL & "ON EO.cdEvento = EF.cdEvento " & vbCrLf
        locSQL = locSQL & "AND EO.cdOcorrencia = EF.cdOcorrencia " & vbCrLf

        locSQL = locSQL & "LEFT JOIN EVENTOOCORRENCIANIVEL EON " & vbCrLf
        locSQL = locSQL & "ON EON.cdEvento = EF.cdEvento " & vbCrLf
        locSQL = locSQL & "AND EON.cdOcorrencia = EF.cdOcorrencia " & vbCrLf
        locSQL = locSQL & "AND EON.cdNivel = EF.cdNivel " & vbCrLf

        locSQL = locSQL & "WHERE" & vbCrLf
        ' Values are concatenated directly from the current row of snapshot 0. That snapshot must
        ' be positioned on a record before this runs.
        locSQL = locSQL & " (F.cdMatricula = " & ArraySnapshot(0).Fields("cdMatricula").Value & " AND F.sqContrato = " & ArraySnapshot(0).Fields("sqContrato").Value & ")" & vbCrLf

        locSQL = locSQL & "GROUP BY" & vbCrLf
        locSQL = locSQL & " F.dtInicioCargo," & vbCrLf
        locSQL = locSQL & " F.dtInicioNivel," & vbCrLf
        locSQL = locSQL & " F.dtInicioFaixa," & vbCrLf
        locSQL = locSQL & " FE.cdnatEstagio," & vbCrLf
        locSQL = locSQL & " FE.cdnivEstagio," & vbCrLf
        locSQL = locSQL & " FE.dsareaEstagio," & vbCrLf
        locSQL = locSQL & " FE.nrApoliceSeguroEstagio," & vbCrLf
        locSQL = locSQL & " FE.vlBolsaEstagio," & vbCrLf
        locSQL = locSQL & " FE.dtPrevistaTerminoEstagio," & vbCrLf
        locSQL = locSQL & " FE.ID_ENT_EXT_INST_ENSINO," & vbCrLf
        locSQL = locSQL & " FE.ID_ENT_EXT_AGENTE_INTEGR," & vbCrLf
        locSQL = locSQL & " FE.cdPessoaSupervisorEstagio," & vbCrLf
        locSQL = locSQL & " P.nrRegistroOC," & vbCrLf
        locSQL = locSQL & " P.dsOrgaoEmissorOC," & vbCrLf
        locSQL = locSQL & " P.dtExpedicaoOC," & vbCrLf
        locSQL = locSQL & " P.dtValidadeOC," & vbCrLf

        '-- complemento da parte de ocorrências
        locSQL = locSQL & " EF.dtEventoOcorrencia," & vbCrLf
        locSQL = locSQL & " EF.dtFimOcorrencia," & vbCrLf
        locSQL = locSQL & " EF.cdEvento," & vbCrLf
        locSQL = locSQL & " E.dsEvento," & vbCrLf
        locSQL = locSQL & " EF.cdOcorrencia," & vbCrLf
        locSQL = locSQL & " EO.dsOcorrencia," & vbCrLf
        locSQL = locSQL & " EF.cdNivel," & vbCrLf
        locSQL = locSQL & " EON.dsNivel," & vbCrLf
        ' The last GROUP BY item has no trailing comma or line break, so any generator filter text
        ' is appended directly after it.
        locSQL = locSQL & " Convert(Varchar(128),EF.dsObservacao)"

        If parGerador <> 0 Then locSQL = locSQL & MontaFiltroGerador("ABACARGO, ABAESTAGIO, ABADOCUMENTO, EVENTOPESSOAL, VIEWEVENTO, VIEWEVENTOOCORRENCIA, VIEWEVENTOOCORRENCIANIVEL")

        ' On failure the cancel flag is set and the occurrence counter is left untouched.
        If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma, ArraySnapshot(52)) Then
            glbRelatorioCancelado = True
            Exit Sub
        Else
            If ArraySnapshot(52).EOF = False Then
                ' glbMaiorOcorrencia only grows. An empty result skips the comparison entirely.
                If glbMaiorOcorrencia < ArraySnapshot(52).RecordCount Then glbMaiorOcorrencia = ArraySnapshot(52).RecordCount
            End If
        End If
    End Sub

    ''' <summary>
    ''' Looks up the internship-nature code from snapshot 52 in an item table of another database.
    ''' </summary>
    Public Sub CarregaSnapshot53(parGerador As Short)
        Dim locSQL, locDatabaseTabelaEsucial As String


        locSQL = ""

        ' The database name comes from the DATABASE parameter of the ODBC connect string. It is
        ' read before the enable check, and it qualifies the table as database.dbo.table.
        locDatabaseTabelaEsucial = supRetornaParametro(glbDataBaseODBC.Connect, "DATABASE", "")

        If ArrayHabilitaSnapshot(53) = False Then Exit Sub

        locSQL = "SELECT" & vbCrLf
        locSQL = locSQL & " ID," & vbCrLf
        locSQL = locSQL & " CD_ITEM," & vbCrLf
        locSQL = locSQL & " DS_ITEM " & vbCrLf

        locSQL = locSQL & "FROM " & locDatabaseTabelaEsucial & ".dbo.eSocial_CampoItem " & vbCrLf

        locSQL = locSQL & "WHERE" & vbCrLf
        ' Uses the current row of snapshot 52. A different position there selects a different
        ' item.
        locSQL = locSQL & " ID = " & ArraySnapshot(52).Fields("cdnatEstagio").Value

        If parGerador <> 0 Then locSQL = locSQL & MontaFiltroGerador("ITEMNATUREZAESTAGIO")

        If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma, ArraySnapshot(53)) Then
            glbRelatorioCancelado = True
            Exit Sub
        Else
            If ArraySnapshot(53).EOF = False Then
                If glbMaiorOcorrencia < ArraySnapshot(53).RecordCount Then glbMaiorOcorrencia = ArraySnapshot(53).RecordCount
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same pattern as CarregaSnapshot53, but it looks up the internship level code.
    ''' </summary>
    Public Sub CarregaSnapshot54(parGerador As Short)
        Dim locSQL, locDatabaseTabelaEsucial As String

        locSQL = ""

        locDatabaseTabelaEsucial = supRetornaParametro(glbDataBaseODBC.Connect, "DATABASE", "")

        If ArrayHabilitaSnapshot(54) = False Then Exit Sub

        locSQL = "SELECT" & vbCrLf
        locSQL = locSQL & " ID," & vbCrLf
        locSQL = locSQL & " CD_ITEM," & vbCrLf
        locSQL = locSQL & " DS_ITEM " & vbCrLf

        locSQL = locSQL & "FROM " & locDatabaseTabelaEsucial & ".dbo.eSocial_CampoItem " & vbCrLf

        locSQL = locSQL & "WHERE" & vbCrLf
        locSQL = locSQL & " ID = " & ArraySnapshot(52).Fields("cdnivEstagio").Value

        If parGerador <> 0 Then locSQL = locSQL & MontaFiltroGerador("ITEMNIVELESTAGIO")

        If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma, ArraySnapshot(54)) Then
            glbRelatorioCancelado = True
            Exit Sub
        Else
            If ArraySnapshot(54).EOF = False Then
                If glbMaiorOcorrencia < ArraySnapshot(54).RecordCount Then glbMaiorOcorrencia = ArraySnapshot(54).RecordCount
            End If
        End If
    End Sub

    ''' <summary>
    ''' Fetches the name of the external entity stored as the education institution of the
    ''' internship row in snapshot 52.
    ''' </summary>
    Public Sub CarregaSnapshot55(parGerador As Short)
        Dim locSQL As String

        locSQL = ""

        If ArrayHabilitaSnapshot(55) = False Then Exit Sub

        locSQL = "SELECT" & vbCrLf
        locSQL = locSQL & " ID," & vbCrLf
        locSQL = locSQL & " NmEntidade " & vbCrLf
        locSQL = locSQL & "FROM ENTIDADEEXTERNA " & vbCrLf

        locSQL = locSQL & "WHERE " & vbCrLf
        locSQL = locSQL & " ID = " & ArraySnapshot(52).Fields("ID_ENT_EXT_INST_ENSINO").Value

        If parGerador <> 0 Then locSQL = locSQL & MontaFiltroGerador("INSTITUICAOENSINO")

        If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma, ArraySnapshot(55)) Then
            glbRelatorioCancelado = True
            Exit Sub
        Else
            If ArraySnapshot(55).EOF = False Then
                If glbMaiorOcorrencia < ArraySnapshot(55).RecordCount Then glbMaiorOcorrencia = ArraySnapshot(55).RecordCount
            End If
        End If
    End Sub

    ''' <summary>
    ''' Reads the same ENTIDADEEXTERNA table as CarregaSnapshot55, but keyed by the
    ''' integration-agent ID column.
    ''' </summary>
    Public Sub CarregaSnapshot56(parGerador As Short)
        Dim locSQL As String

        locSQL = ""

        If ArrayHabilitaSnapshot(56) = False Then Exit Sub

        locSQL = "SELECT" & vbCrLf
        locSQL = locSQL & " ID," & vbCrLf
        locSQL = locSQL & " NmEntidade " & vbCrLf
        locSQL = locSQL & "FROM ENTIDADEEXTERNA " & vbCrLf

        locSQL = locSQL & "WHERE" & vbCrLf
        locSQL = locSQL & " ID = " & ArraySnapshot(52).Fields("ID_ENT_EXT_AGENTE_INTEGR").Value

        If parGerador <> 0 Then locSQL = locSQL & MontaFiltroGerador("AGENTEINTEGRACAO")

        If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma, ArraySnapshot(56)) Then
            glbRelatorioCancelado = True
            Exit Sub
        Else
            If ArraySnapshot(56).EOF = False Then
                If glbMaiorOcorrencia < ArraySnapshot(56).RecordCount Then glbMaiorOcorrencia = ArraySnapshot(56).RecordCount
            End If
        End If
    End Sub

    ''' <summary>
    ''' Loads the supervisor's person code and name, using the supervisor code from snapshot 52.
    ''' </summary>
    Public Sub CarregaSnapshot57(parGerador As Short)
        Dim locSQL As String

        locSQL = ""

        If ArrayHabilitaSnapshot(57) = False Then Exit Sub

        locSQL = "SELECT" & vbCrLf
        locSQL = locSQL & " cdPessoa," & vbCrLf
        locSQL = locSQL & " nmPessoa " & vbCrLf

        locSQL = locSQL & "FROM PESSOA " & vbCrLf

        locSQL = locSQL & "WHERE" & vbCrLf
        locSQL = locSQL & " cdPessoa = " & ArraySnapshot(52).Fields("cdPessoaSupervisorEstagio").Value

        If parGerador <> 0 Then locSQL = locSQL & MontaFiltroGerador("SUPERVISORESTAGIO")

        If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma, ArraySnapshot(57)) Then
            glbRelatorioCancelado = True
            Exit Sub
        Else
            If ArraySnapshot(57).EOF = False Then
                If glbMaiorOcorrencia < ArraySnapshot(57).RecordCount Then glbMaiorOcorrencia = ArraySnapshot(57).RecordCount
            End If
        End If
    End Sub

    ''' <summary>
    ''' Sums days, months and years of service-time history for the person, matricula and contract
    ''' of snapshot 0. Exceptions are caught and shown instead of propagating.
    ''' </summary>
    Public Sub CarregaSnapshot58(parGerador As Short)

        Dim locSQL As String

        Try

            locSQL = ""

            If ArrayHabilitaSnapshot(58) = False Then Exit Sub

            locSQL = "SELECT" & vbCrLf
            locSQL = locSQL & " SUM(nrDias)                                    AS nrTotalDias," & vbCrLf
            ' Rounding happens per row before SUM, so totals can differ from converting the summed
            ' days. Two rows of 200 days each give 200/365.25*12 ≈ 6.57, rounded to 7, for a total
            ' of 14 months. A single 400-day row gives 13.14, rounded to 13.
            locSQL = locSQL & " SUM(CAST(ROUND(nrDias/365.25 * 12, 0) AS INT)) AS nrTotalMeses," & vbCrLf
            ' Per-row rounding here: 200 days gives 0.548, rounded to 1 year. Two such rows report
            ' 2 years, while 400 days in one row reports 1.
            locSQL = locSQL & " SUM(CAST(ROUND(nrDias/365.25, 0) AS INT))      AS nrTotalAnos" & vbCrLf

            locSQL = locSQL & "FROM HistoricoTempoServicoContr" & vbCrLf
            locSQL = locSQL & "WHERE cdPessoa = " & ArraySnapshot(0).Fields("Pessoa").Value & vbCrLf
            locSQL = locSQL & "AND (cdMatricula = " & ArraySnapshot(0).Fields("cdMatricula").Value & vbCrLf
            locSQL = locSQL & "AND  sqContrato = " & ArraySnapshot(0).Fields("sqContrato").Value & ")" & vbCrLf
            ' Only history rows flagged with inCalculoAtuarial = 1 are counted.
            locSQL = locSQL & "AND  inCalculoAtuarial = 1" & vbCrLf

            If parGerador <> 0 Then locSQL = locSQL & MontaFiltroGerador("TOTALSERVICOCONTRDIA, TOTALSERVICOCONTRMESES, TEMPOTOTALSERVICOCONTRANOS")

            ' Unlike the other loaders there is no Exit Sub here. Nothing follows the If, so the
            ' effect is the same.
            If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma, ArraySnapshot(58)) Then
                glbRelatorioCancelado = True
            Else
                ' An aggregate query without GROUP BY returns one row even when no history
                ' matches, with null sums. A successful load therefore contributes at least 1 to
                ' glbMaiorOcorrencia.
                If ArraySnapshot(58).EOF = False Then
                    If glbMaiorOcorrencia < ArraySnapshot(58).RecordCount Then glbMaiorOcorrencia = ArraySnapshot(58).RecordCount
                End If
            End If


        Catch excecao As Exception
            ' The error is translated from Err and shown in a message box with style 16.
            ' glbRelatorioCancelado is not set on this path.
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try

    End Sub

    ''' <summary>
    ''' Has two modes. When PFiltro is nonzero, it returns "-1" if any row from the current position
    ''' onward passes ValidaConteudoOcorrencia for PCampo, and "0" otherwise. When PFiltro is zero,
    ''' it returns the field's text from the chosen occurrence. locRetorno is passed by value, so
    ''' its incoming value is the fallback result and the caller's variable is not changed.
    ''' </summary>
    Public Function RetornaFiltro(PFiltro As Short, indexSnapshot As Integer, PCampo As Object, PTipo As Object, PDecimais As Short, PConteudo As Object, POcorrencia As Short, POperador As Object, locRetorno As String) As String
        Dim locAuxCont As Short

        If PFiltro Then

            ' On an empty snapshot the filter branch never assigns the result, so the function
            ' returns Nothing rather than "0".
            If ArraySnapshot(indexSnapshot).EOF = False Then

                RetornaFiltro = "0"
                Do While ArraySnapshot(indexSnapshot).EOF = False
                    locRetorno = BuscaConteudoValidaNulo(indexSnapshot, PCampo)

                    If ValidaConteudoOcorrencia(PConteudo, locRetorno, PTipo, POperador, PDecimais) Then
                        RetornaFiltro = "-1"
                        Exit Do
                    End If
                    ArraySnapshot(indexSnapshot).MoveNext()
                Loop
                ' The scan starts at the current record but always ends rewound to the first one,
                ' so later reads see row 1.
                ArraySnapshot(indexSnapshot).MoveFirst()
            End If

        Else
            ' POcorrencia 0 reads the current record without moving.
            If POcorrencia = 0 Then
                locRetorno = BuscaConteudoValidaNulo(indexSnapshot, PCampo)
            Else

                ' Occurrences are counted from 1 starting at the current record. With POcorrencia
                ' = 3, the loop moves past two rows and reads the third. With fewer rows than
                ' that, locRetorno keeps its incoming value.
                If ArraySnapshot(indexSnapshot).EOF = False Then
                    locAuxCont = 0
                    Do While ArraySnapshot(indexSnapshot).EOF = False
                        locAuxCont = locAuxCont + 1
                        If locAuxCont = POcorrencia Then
                            locRetorno = BuscaConteudoValidaNulo(indexSnapshot, PCampo)
                            Exit Do
                        End If
                        ArraySnapshot(indexSnapshot).MoveNext()
                    Loop
                    ' Rewinds after the lookup so the snapshot's position is reset for the next
                    ' field read.
                    ArraySnapshot(indexSnapshot).MoveFirst()
                End If

            End If

            RetornaFiltro = locRetorno

        End If

    End Function

End Module
''' <summary>
''' The fixed-length text fields have lengths 18, 1 and 1. They exist only after InitializeUDT runs,
''' through New(True) or a direct call. A default-constructed value leaves them as Nothing, and
''' Clone would then fail on them.
''' </summary>
Public Structure typEmFichaFinanceira1
    Implements ICloneable
    Dim cdVerba   As Short
    Dim DsVerba As VB6FixedString
    Dim inRetificacao As VB6FixedString
    Dim TpCategoria As VB6FixedString
    Public Sub New(dummyArg As Boolean)
        InitializeUDT()
    End Sub
    Public Sub InitializeUDT()
        DsVerba = New VB6FixedString(18)
        inRetificacao = New VB6FixedString(1)
        TpCategoria = New VB6FixedString(1)
    End Sub
    ''' <summary>
    ''' Assigning Me copies the plain fields, then each fixed-length string is replaced with its own
    ''' Clone. This keeps the copy from sharing those objects with the original.
    ''' </summary>
    Public Function Clone() As typEmFichaFinanceira1
        Dim r As typEmFichaFinanceira1 = Me
        r.DsVerba = Me.DsVerba.Clone()
        r.inRetificacao = Me.inRetificacao.Clone()
        r.TpCategoria = Me.TpCategoria.Clone()
        Return r
    End Function
    ''' <summary>
    ''' This is the ICloneable entry point. It returns the typed clone boxed as Object.
    ''' </summary>
    Private Function ICloneable_Clone() As Object Implements ICloneable.Clone
        Return Me.Clone()
    End Function
End Structure
''' <summary>
''' Holds one row of a collective termination listing. Only Tp13Salario needs InitializeUDT, where
''' it gets length 1. The other String fields start as Nothing.
''' </summary>
Public Structure typRescisaoColetiva
    Implements ICloneable
    Dim cdMatricula As String
    Dim Sqcontrato As String
    Dim NmPessoa As String
    Dim PeriodoServico As String
    Dim NrPeriodoVencidas As String
    Dim SaldoFeriasVencidas As String
    Dim NrPeriodoProporcionais As String
    Dim SaldoFeriasProporcionais As String
    Dim Tp13Salario As VB6FixedString
    Dim SaldoDecimo As String
    Dim SaldoDecimo14 As String
    Dim PintarLinha As Short
    Dim MsgAdvertencia As String
    Dim TotalFeriasVencidas As Short
    Dim inPagtoFeriasDobro As Short
    Dim inRecolheuINSSEmpresa13 As Short
    Public Sub New(dummyArg As Boolean)
        InitializeUDT()
    End Sub
    Public Sub InitializeUDT()
        Tp13Salario = New VB6FixedString(1)
    End Sub
    ''' <summary>
    ''' Only Tp13Salario is cloned separately. Every other field is a String or Short copied by the
    ''' structure assignment.
    ''' </summary>
    Public Function Clone() As typRescisaoColetiva
        Dim r As typRescisaoColetiva = Me
        r.Tp13Salario = Me.Tp13Salario.Clone()
        Return r
    End Function
    Private Function ICloneable_Clone() As Object Implements ICloneable.Clone
        Return Me.Clone()
    End Function
End Structure
