''' <summary>
''' Recomputes the sqCalculo of every Verba row so that each verba is calculated after the verbas
''' its formula references, then writes the new values back in one transaction. ReorganizaVerba
''' guards the run with a per-company temporary lock table and loads all verbas into
''' arrayVerbaSequencia, with arrayVerbaApontador mapping each cdVerba to its position. It then
''' rewrites some formula terms in memory through SubstituiVerbaMediaFormula. For each formula,
''' Sequencia_Verba finds the highest sequence it references and queues the verbas using that
''' formula that sit too early. Loop_Verba_Pendente_Work moves each queued verba just past its
''' references through Sequencia_Verba_Pendente_Work, and Verba_Pendente_Work queues the verbas that
''' reference the moved one. All of them share the class-level arrays and the counter x, so none of
''' their loops may call another of them.
''' </summary>
Public Class clsReorganizaVerba

    Private locDataBaseSegurancaODBC As VBLibrary.DAODatabase
    Private snpFormula As VBLibrary.DAORecordset

    'Dyn significa que a variável foi carregada de forma Dinâmica, e não necessariamente a partir de um Banco de Dados.
    'Dessa forma esse RecordSet só existe em variável, por enquanto.
    Private dynSegurancaVerba As VBLibrary.DAORecordset

    'Array que carrega todas as verbas que está referenciando outra verba que está
    'com sequencia de cálculo maior
    Private locVerbaPendente() As typVerbaPendente

    ''' <summary>
    ''' Position of the entry most recently appended to locVerbaPendente in Sequencia_Verba.
    ''' </summary>
    Private locIndice As Short
    ''' <summary>
    ''' Loop counter shared by ReorganizaVerba, CarregaVerba, Sequencia_Verba,
    ''' Sequencia_Verba_Pendente_Work and Verba_Pendente_Work; a loop that called one of the others
    ''' would have its count overwritten. SubstituiVerbaMediaFormula declares its own local x
    ''' instead.
    ''' </summary>
    Private x As Short


    '--- Sequencia das verbas carregada do banco de dados
    Private arrayVerbaSequencia() As VerbaSequencia

    '--- Apontador das verbas carregadas do banco de dados
    Private arrayVerbaApontador() As VerbaApontador

    ''' <summary>
    ''' File number of SeqVerbas.txt; it is only valid when lofImprime is true, and ReorganizaVerba
    ''' closes it at the end.
    ''' </summary>
    Private LocFreeFile As Short

    ''' <summary>
    ''' Copy of parImprime, kept so that Loop_Verba_Pendente_Work knows whether it may write to
    ''' LocFreeFile.
    ''' </summary>
    Private lofImprime As Boolean



    ''' <summary>
    ''' Returns False when the lock already exists or cannot be created, when deleting formula 0
    ''' fails, or when any sqCalculo update fails; only the last case rolls back. When
    ''' parChamadoPelaAtualizacao is true, the progress window is neither updated nor destroyed, so
    ''' the caller keeps its own.
    ''' </summary>
    Public Function ReorganizaVerba(ByVal parImprime As Boolean, Optional parChamadoPelaAtualizacao As Boolean = False) As Boolean
        Dim locString As String

        VBLibrary.VB6Methods.DoEvents6()

        lofImprime = parImprime

        ' From here on, runtime errors do not stop the method, so every check relies on the
        ' Boolean results of the SQL helpers.
        On Error Resume Next

        '--- Verifica se a tabela de verbas já não está em modo de reorganização
        locString = "SELECT NAME FROM TEMPDB.DBO.SYSOBJECTS "
        ' Local temp table names appear in tempdb.dbo.sysobjects padded with a session suffix,
        ' hence the trailing %; this finds a lock created by any session for the same company,
        ' whose code is padded to four digits (7 becomes 0007).
        locString = locString & "WHERE NAME LIKE '#tmplockSegurancaVerba" & VBLibrary.VB6Methods.Format6(modComum.glbCdEmpresa, "0000", 0, 0) & "%'"

        If SULibrary.modSUSQL.supConsultaSQL(locString, 512, modComum.glbDatabaseEmpresaODBC, SULibrary.modSUSQL.glbSnapShot) = False Then
            SULibrary.modSULIB.supSMsgBox("A Tabela de Verbas está inconsistente, e não pode ser reorganizada neste momento. O sistema será finalizado.", MsgBoxStyle.Exclamation)
            VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
            Return False
        End If

        ' A returned row means another run for this company still holds the lock.
        If SULibrary.modSUSQL.glbSnapShot.EOF = False Then
            SULibrary.modSULIB.supSMsgBox("A Tabela de Verbas está inconsistente, e não pode ser reorganizada neste momento. O sistema será finalizado.", MsgBoxStyle.Exclamation)
            VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
            Return False
        End If

        ' Creating this table is the lock itself; it lasts until ExcluitTabelaLock drops it or the
        ' creating connection ends.
        locString = "Create table #tmplockSegurancaVerba" & VBLibrary.VB6Methods.Format6(modComum.glbCdEmpresa, "0000", 0, 0) & "(CampoInutil integer)"

        If SULibrary.modSUSQL.supExecutaSQL(locString, 512, modComum.glbDatabaseEmpresaODBC) = False Then
            SULibrary.modSULIB.supSMsgBox("A Tabela de Verbas está inconsistente, e não pode ser reorganizada neste momento. O sistema será finalizado.", MsgBoxStyle.Exclamation)
            VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
            Return False
        End If

        SULibrary.modSUSQL.glbSnapShot.Close()

        ' Output mode overwrites the SeqVerbas.txt left by any previous run.
        If parImprime Then
            LocFreeFile = VBLibrary.VB6FileMethods.FreeFile6(0)
            VBLibrary.VB6FileMethods.FileOpen6(LocFreeFile, modComum.RetornaDiretorioEmpresa() & "\SeqVerbas.txt", OpenMode.Output, OpenAccess.Default, OpenShare.Default, -1)
        End If

        ' One transaction covers the deletion of formula 0 and all sqCalculo updates, and it is
        ' committed only after every update succeeds.
        SULibrary.modSUSQL.supBeginTrans()

        '---- - Se a formula não tem nenhuma verba associada, pode consistir erroneamente
        '---- - como verba sendo referenciada. A menos que a formula 0 seja deletada, e ela não
        '---- - é nunca será.
        '---- - Isto deveria estar em outro lugar, em uma rotina independente, mas por questão de
        '---- - segurança por hora será executada aqui

        locString = "Delete From Formula "
        locString = locString & " Where cdFormula = 0"
        If SULibrary.modSUSQL.supExecutaSQL(locString, 0, modComum.glbDatabaseEmpresaODBC) = False Then
            Return False
        End If


        locString = "Delete From BaseFormula "
        locString = locString & " Where cdFormula = 0"
        If SULibrary.modSUSQL.supExecutaSQL(locString, 0, modComum.glbDatabaseEmpresaODBC) = False Then
            Return False
        End If

        ' The LEFT JOIN returns one row per verba, so a formula shared by several verbas is
        ' processed once for each of them, and a verba without a formula yields a null CdFormula.
        locString = "SELECT formula.* FROM Verba LEFT JOIN Formula ON Verba.CdFormula = Formula.CdFormula order by verba.sqcalculo DESC"

        SULibrary.modSUSQL.supConsultaSQL(locString, 0, modComum.glbDatabaseEmpresaODBC, snpFormula)

        ' CarregaVerba must run first, because SubstituiVerbaMediaFormula and Sequencia_Verba read
        ' only the arrays it fills.
        Call CarregaVerba()

        Call SubstituiVerbaMediaFormula()

        Do While Not snpFormula.EOF
            ' True is passed as parChamadoPelaAtualizacao, so the pending loop never touches the
            ' progress window; a -1 result is ignored and the next formula is processed.
            Call Sequencia_Verba(snpFormula("CdFormula").Value, True)
            snpFormula.MoveNext()
        Loop

        Dim LimiteProgresso As Short
        ' The upper bound equals the row count loaded by CarregaVerba; slot 0 is never filled, so
        ' the loop starts at 1.
        LimiteProgresso = VBLibrary.VB6ArrayMethods.UBound6(arrayVerbaSequencia, 1)

        For x = 1 To VBLibrary.VB6ArrayMethods.UBound6(arrayVerbaSequencia, 1)

            If parChamadoPelaAtualizacao = False Then
                modComum.InstanciaProgressoAtualiza("", "Aguarde... Atualizando Sequência das Verbas", "(" & x & " de " & LimiteProgresso & ")", "", 0)
            End If

            VBLibrary.VB6Methods.DoEvents6()

            locString = "UPDATE Verba SET "
            ' Only sqCalculo is written back; the formula text rewritten by
            ' SubstituiVerbaMediaFormula stays in memory.
            locString = locString & "sqCalculo = " & arrayVerbaSequencia(x).SqCalculo
            locString = locString & " WHERE "
            locString = locString & "CdVerba = " & arrayVerbaSequencia(x).cdVerba

            If SULibrary.modSUSQL.supExecutaSQL(locString, 0, modComum.glbDatabaseEmpresaODBC) = False Then
                ' Rolling back discards every update already sent, so a partial reordering is
                ' never saved.
                SULibrary.modSUSQL.supRollback()
                SULibrary.modSULIB.supSMsgBox("Não foi possível reorganizar a Tabela de Verbas.", MsgBoxStyle.Exclamation)
                snpFormula.Close()
                modComum.InstanciaProgressoDestroi()
                Return False
            End If
        Next

        snpFormula.Close()
        SULibrary.modSUSQL.supCommitTrans()

        modComum.Resequencializar(0)

        ' Runs in its own transaction after the reordering has been committed.
        Call Atualiza_Seguranca_Verba("S")

        If lofImprime Then
            VBLibrary.VB6FileMethods.FileClose6(LocFreeFile)
        End If

        ' Dropping the lock lets the next run for this company pass the check above.
        ExcluitTabelaLock()

        If parChamadoPelaAtualizacao = False Then
            modComum.InstanciaProgressoDestroi()
        End If

        '--- Última linha antes do return true
        Return True
    End Function

    ''' <summary>
    ''' Builds the same four-digit, per-company name used when the lock was created; the drop only
    ''' finds the table if the names match exactly.
    ''' </summary>
    Private Sub ExcluitTabelaLock()
        modRotinasComExcessao.funExecutaSQLEx("Drop table #tmplockSegurancaVerba" & VBLibrary.VB6Methods.Format6(modComum.glbCdEmpresa, "0000", 0, 0), 128, modComum.glbDatabaseEmpresaODBC)
    End Sub

    ''' <summary>
    ''' Sets inGravouOk on every SegurancaVerba row, since there is no WHERE clause, to PParametro
    ''' wrapped in double quotes with inner quotes doubled. On failure it rolls back and returns
    ''' silently, so the caller cannot tell.
    ''' </summary>
    Private Sub Atualiza_Seguranca_Verba(ByVal PParametro As String)

        SULibrary.modSUSQL.supBeginTrans()

        If SULibrary.modSUSQL.supExecutaSQL("UPDATE SegurancaVerba SET inGravouOk = " & Chr(34) & SULibrary.modSULIB.supDuplicaAspas(PParametro) & Chr(34), 0, modComum.glbDatabaseEmpresaODBC) = False Then
            SULibrary.modSUSQL.supRollback()
            Exit Sub
        End If

        SULibrary.modSUSQL.supCommitTrans()

    End Sub

    Private Sub CarregaVerba()

        Dim snpVerba As VBLibrary.DAORecordset


        If SULibrary.modSUSQL.supConsultaSQL("Select max(cdVerba) as MaiorVerba from Verba", 0, modComum.glbDatabaseEmpresaODBC, snpVerba) Then

            If snpVerba.EOF = False Then
                ' Sizing the array to the highest code gives indices 0 to max, so any existing
                ' cdVerba is used directly as an index; a maximum of 350 gives 351 slots.
                ReDim arrayVerbaApontador(snpVerba("MaiorVerba").Value)
            End If

            ' The rows come in the same order as snpFormula, by descending sqCalculo, so position
            ' 1 holds the highest sequence at load time.
            If SULibrary.modSUSQL.supConsultaSQL("SELECT verba.cdVerba,verba.sqCalculo,formula.* FROM Verba LEFT JOIN Formula ON Verba.CdFormula = Formula.CdFormula order by verba.sqcalculo DESC", 0, modComum.glbDatabaseEmpresaODBC, snpVerba) = False Then
                snpVerba.Close()
                Exit Sub
            End If

            ' RecordCount is only reliable after moving to the last record; MoveFirst then returns
            ' to the start for the loop.
            snpVerba.MoveLast(0)

            snpVerba.MoveFirst()
            ' Positions 1 to RecordCount are filled and slot 0 stays unused.
            ReDim arrayVerbaSequencia(snpVerba.RecordCount)

            x = 0

            Do While snpVerba.EOF = False
                x = x + 1
                arrayVerbaSequencia(x).cdVerba = snpVerba("cdVerba").Value
                arrayVerbaSequencia(x).SqCalculo = snpVerba("SqCalculo").Value
                ' Nulls come from verbas without a formula: CdFormula becomes 0, dsFormula becomes
                ' "& #" (which every scan treats as an empty formula) and both etapas become -1.
                arrayVerbaSequencia(x).CdFormula = If(modRotinas.IsNull(snpVerba("CdFormula").Value) = True, 0, snpVerba("CdFormula").Value)
                arrayVerbaSequencia(x).dsFormula = If(modRotinas.IsNull(snpVerba("dsComposicaoFormula").Value) = True, "& #", snpVerba("dsComposicaoFormula").Value)
                arrayVerbaSequencia(x).nrEtapaBaseCalculo = If(modRotinas.IsNull(snpVerba("nrEtapaBaseCalculo").Value) = True, -1, snpVerba("nrEtapaBaseCalculo").Value)
                arrayVerbaSequencia(x).nrEtapaComplemento = If(modRotinas.IsNull(snpVerba("nrEtapaComplemento").Value) = True, -1, snpVerba("nrEtapaComplemento").Value)
                arrayVerbaSequencia(x).inMovimentou = 0
                ' This reverse map lets a referenced cdVerba reach its row in one step instead of
                ' a search.
                arrayVerbaApontador(snpVerba("cdVerba").Value).Apontador = x
                snpVerba.MoveNext()
            Loop

            snpVerba.Close()
        End If
    End Sub


    ''' <summary>
    ''' Walks locVerbaPendente from index 0. UBound is re-read on every pass, so the entries
    ''' Verba_Pendente_Work inserts right after the current one are visited too. Each "N" entry is
    ''' marked "S" before it is processed, so it is handled once. Returns -1 at the first verba that
    ''' hits the move limit, otherwise 0.
    ''' </summary>
    Private Function Loop_Verba_Pendente_Work(Optional ByVal parChamadoPelaAtualizacao As Boolean = False) As Short

        Dim y As Short
        Dim locSequencia As Short
        Dim InWhile As Short

        Loop_Verba_Pendente_Work = 0

        y = 0
        InWhile = -1

        Do While InWhile = -1

            ' Entry 0 is the placeholder marked "S", so it is always skipped.
            If locVerbaPendente(y).InAlterouSequencia.Value = "N" Then

                locVerbaPendente(y).InAlterouSequencia.Value = "S"

                locSequencia = Sequencia_Verba_Pendente_Work(locVerbaPendente(y).cdVerba)

                If parChamadoPelaAtualizacao = False Then
                    modComum.InstanciaProgressoAtualiza("", "Aguarde... Verificando Sequência de Cálculo", "(" & locVerbaPendente(y).cdVerba & ")", "", 0)
                End If

                ' -1 means the move limit in Sequencia_Verba_Pendente_Work was reached; the entry
                ' is tagged ERRO and the remaining entries are left unprocessed.
                If locSequencia = -1 Then
                    locVerbaPendente(y).InAlterouSequencia.Value = "ERRO"
                    If lofImprime Then
                        VBLibrary.VB6FileMethods.FilePrintLine6(LocFreeFile, "--------------- Existe verba com dependência na sequência de cálculo --------------")
                        VBLibrary.VB6FileMethods.FilePrintLine6(LocFreeFile, "Verba: " & locVerbaPendente(y).cdVerba & " Seq: " & locVerbaPendente(y).SqCalculo & " Fórmula: " & locVerbaPendente(y).CdFormula)
                    End If
                    Loop_Verba_Pendente_Work = -1
                    Exit Function
                End If

                ' A nonzero value is the verba's new sequence, so the verbas that reference it and
                ' still calculate earlier must be queued and checked again.
                If locSequencia <> 0 Then
                    Call Verba_Pendente_Work(locVerbaPendente(y).cdVerba, locSequencia, y)
                End If

            End If

            y = y + 1

            If y > VBLibrary.VB6ArrayMethods.UBound6(locVerbaPendente, 1) Then
                InWhile = 0
            End If
        Loop

    End Function

    ''' <summary>
    ''' Takes the formula text from the first verba that uses PFormula and, during the scan, uses
    ''' its own return value as the running maximum. It finally returns the result of
    ''' Loop_Verba_Pendente_Work (0 or -1), not that maximum.
    ''' </summary>
    Private Function Sequencia_Verba(ByVal PFormula As Short, Optional ByVal parChamadoPelaAtualizacao As Boolean = False) As Short

        Dim locFormula As String
        Dim locStePar As String
        Dim locPar As Short

        locFormula = "& #"

        For x = 1 To VBLibrary.VB6ArrayMethods.UBound6(arrayVerbaSequencia, 1)
            If arrayVerbaSequencia(x).CdFormula = PFormula Then
                locFormula = arrayVerbaSequencia(x).dsFormula
                Exit For
            End If
        Next

        ' "& #" marks a verba without a formula; otherwise the first four characters come before
        ' the first term and are skipped.
        If locFormula <> "& #" Then
            locFormula = Mid(locFormula, 5)
        Else
            locFormula = ""
        End If

        Sequencia_Verba = 0

        Do While locFormula <> ""

            '--- Obtem o bloco das 09 posições
            locStePar = Mid(locFormula, 1, 9)
            locPar = 0

            Select Case Mid(locStePar, 1, 2)
                Case "VM", "ZP", "ZN", "VB", "VI", "VL", "QI", "QM", "HI", "HM", "CP", "CN"
                    ' Characters 3 to 6 hold the referenced verba code, converted to Short, so
                    ' "VB012300" gives 123; terms with any other prefix leave locPar at 0 and are
                    ' ignored.
                    locPar = Mid(locStePar, 3, 4)
            End Select


            If locPar > 0 Then

                ' Keeps the highest sqCalculo among the referenced verbas; references to verbas at
                ' 4 and 9 leave 9.
                If Sequencia_Verba < arrayVerbaSequencia(arrayVerbaApontador(locPar).Apontador).SqCalculo Then
                    Sequencia_Verba = arrayVerbaSequencia(arrayVerbaApontador(locPar).Apontador).SqCalculo
                End If

            End If

            '--- Elimina a parcela analisada inclusive a mais "+" ou "-"
            locFormula = Mid(locFormula, 9)

            ' Mid(...,9) has already dropped the prefix, the code and the two characters after it.
            ' A bare "#" then ends the scan; otherwise a leading "&" costs five more characters
            ' and any other separator three, so the next term starts at the front.
            If Trim(locFormula) = "#" Then
                locFormula = ""
            Else
                If Trim(Mid(locFormula, 1, 2)) = "&" Then
                    locFormula = Mid(locFormula, 6)
                Else
                    locFormula = Mid(locFormula, 4)
                End If
            End If

        Loop

        locIndice = 0

        ' The queue is rebuilt for each formula; entry 0 is a placeholder already marked "S", so
        ' the walk starts past it.
        VBLibrary.VB6ArrayMethods.Redim6(locVerbaPendente, 0, 0)

        locVerbaPendente(0).cdVerba = 0
        locVerbaPendente(0).CdFormula = 0
        locVerbaPendente(0).InAlterouSequencia.Value = "S"

        For x = 1 To VBLibrary.VB6ArrayMethods.UBound6(arrayVerbaSequencia, 1)

            ' Queues only the verbas of this formula that calculate before the highest reference;
            ' with a maximum of 9, a verba at 5 is queued and one at 12 is not.
            If arrayVerbaSequencia(x).CdFormula = PFormula And arrayVerbaSequencia(x).SqCalculo < Sequencia_Verba Then
                locIndice = VBLibrary.VB6ArrayMethods.UBound6(locVerbaPendente, 1) + 1
                VBLibrary.VB6ArrayMethods.RedimPreserve6(locVerbaPendente, 0, locIndice)
                locVerbaPendente(locIndice).cdVerba = arrayVerbaSequencia(x).cdVerba
                locVerbaPendente(locIndice).SqCalculo = arrayVerbaSequencia(x).SqCalculo
                locVerbaPendente(locIndice).CdFormula = arrayVerbaSequencia(x).CdFormula
                locVerbaPendente(locIndice).InAlterouSequencia.Value = "N"
            End If

        Next

        Return Loop_Verba_Pendente_Work(parChamadoPelaAtualizacao)

    End Function

    ''' <summary>
    ''' Scans this verba's own formula, found through arrayVerbaApontador, with the same term
    ''' parsing as Sequencia_Verba. Returns 0 when no move is needed, otherwise the new sequence, or
    ''' -1 once the move limit is reached.
    ''' </summary>
    Private Function Sequencia_Verba_Pendente_Work(ByVal PVerba As Short) As Short

        Dim locSequencia As Short
        Dim locFormula As String
        Dim locStePar As String
        Dim locPar As Short

        Sequencia_Verba_Pendente_Work = 0

        locFormula = arrayVerbaSequencia(arrayVerbaApontador(PVerba).Apontador).dsFormula

        locStePar = ""

        ' "& #" again means no formula, which leaves locSequencia at 0.
        If locFormula <> "& #" Then
            locFormula = Mid(locFormula, 5)
        Else
            locFormula = ""
        End If

        locSequencia = 0

        Do While locFormula <> ""

            '--- Obtem o bloco das 08 posições
            locStePar = Mid(locFormula, 1, 8)
            locPar = 0

            Select Case Mid(locStePar, 1, 2)
                Case "VM", "ZP", "ZN", "VB", "VI", "VL", "QI", "QM", "HI", "HM", "CP", "CN"
                    locPar = Mid(locStePar, 3, 4)
            End Select

            If locPar > 0 Then

                If locSequencia < arrayVerbaSequencia(arrayVerbaApontador(locPar).Apontador).SqCalculo Then
                    locSequencia = arrayVerbaSequencia(arrayVerbaApontador(locPar).Apontador).SqCalculo
                End If

            End If

            '--- Elimina a parcela analisada inclusive a mais "+" ou "-"
            locFormula = Mid(locFormula, 9)

            ' Same separator stepping as in Sequencia_Verba, so both scans stay aligned on the
            ' same terms.
            If Trim(locFormula) = "#" Then
                locFormula = ""
            Else
                If Trim(Mid(locFormula, 1, 2)) = "&" Then
                    locFormula = Mid(locFormula, 6)
                Else
                    locFormula = Mid(locFormula, 4)
                End If
            End If

        Loop

        '--- Re-sequecia qualquer verba com menor ou igual sequencia ao valor apontado
        '--- pela variável "locSequencia"

        '--- Caso haja uma alteração da verba em questão, não é necessário chamar a função de
        '--- verificação de sequências adiantadas

        If arrayVerbaSequencia(arrayVerbaApontador(PVerba).Apontador).SqCalculo > locSequencia Then
            ' The verba already follows every verba it references, so nothing moves and the caller
            ' queues nothing.
            Sequencia_Verba_Pendente_Work = 0
            Exit Function
        End If

        '--- Resequencializa quaisquer sequencias, inclusive a da verba
        Sequencia_Verba_Pendente_Work = locSequencia + 1
        ' Worked example: a verba at 5 that references one at 7 gets 8. Every sequence above 7
        ' shifts up by one (8 becomes 9, 9 becomes 10), and then this verba takes 8, so no other
        ' verba shares 8 and the others keep their relative order.
        For x = 1 To VBLibrary.VB6ArrayMethods.UBound6(arrayVerbaSequencia, 1)
            If arrayVerbaSequencia(x).SqCalculo > locSequencia Then
                arrayVerbaSequencia(x).SqCalculo = arrayVerbaSequencia(x).SqCalculo + 1
            End If
        Next

        ' Checked before the increment, so the 101st move of the same verba returns -1; the move
        ' below is still applied, and the caller reports the verba as a dependency in the
        ' calculation sequence.
        If arrayVerbaSequencia(arrayVerbaApontador(PVerba).Apontador).inMovimentou > 99 Then
            Sequencia_Verba_Pendente_Work = -1
        End If

        arrayVerbaSequencia(arrayVerbaApontador(PVerba).Apontador).SqCalculo = locSequencia + 1
        arrayVerbaSequencia(arrayVerbaApontador(PVerba).Apontador).inMovimentou = arrayVerbaSequencia(arrayVerbaApontador(PVerba).Apontador).inMovimentou + 1

    End Function

    ''' <summary>
    ''' Rebuilds, in memory only, every formula that contains any of the seven two-digit codes
    ''' followed by a space. It keeps the first two characters, copies "&amp;" pairs as they are,
    ''' and walks 11-character terms. A term whose characters 9 and 10 match one of the codes keeps
    ''' its first four characters, and the other seven are replaced by fixed text. Every term stays
    ''' 11 characters long, so later terms keep their positions for the scans in Sequencia_Verba and
    ''' Sequencia_Verba_Pendente_Work.
    ''' </summary>
    Private Sub SubstituiVerbaMediaFormula()

        Dim x As Short
        Dim PePlusMinus As String

        PePlusMinus = ""

        For x = 1 To VBLibrary.VB6ArrayMethods.UBound6(arrayVerbaSequencia, 1)

            ' "& #" means no formula; the other test matches anywhere in the text, but only the
            ' terms whose characters 9 and 10 match are changed.
            If arrayVerbaSequencia(x).dsFormula = "& #" Then
                '--- Próxima fórmula
            ElseIf (InStr(arrayVerbaSequencia(x).dsFormula, "81 ") > 0 Or InStr(arrayVerbaSequencia(x).dsFormula, "91 ") > 0 Or
                InStr(arrayVerbaSequencia(x).dsFormula, "82 ") > 0 Or InStr(arrayVerbaSequencia(x).dsFormula, "92 ") > 0 Or
                InStr(arrayVerbaSequencia(x).dsFormula, "93 ") > 0 Or InStr(arrayVerbaSequencia(x).dsFormula, "94 ") > 0 Or
                InStr(arrayVerbaSequencia(x).dsFormula, "95 ") > 0) Then

                PePlusMinus = Mid(arrayVerbaSequencia(x).dsFormula, 1, 2)

                arrayVerbaSequencia(x).dsFormula = Mid(arrayVerbaSequencia(x).dsFormula, 3)

                Do While True

                    ' Mid past the end of the string returns an empty string, so the loop also
                    ' ends on a blank remainder when no "#" is present.
                    If arrayVerbaSequencia(x).dsFormula = "#" Or Trim(arrayVerbaSequencia(x).dsFormula) = "" Then
                        PePlusMinus = PePlusMinus & arrayVerbaSequencia(x).dsFormula
                        Exit Do
                    End If

                    If Mid(arrayVerbaSequencia(x).dsFormula, 1, 1) = "&" Then
                        PePlusMinus = PePlusMinus & Mid(arrayVerbaSequencia(x).dsFormula, 1, 2)
                        arrayVerbaSequencia(x).dsFormula = Mid(arrayVerbaSequencia(x).dsFormula, 3)
                        Continue Do
                    End If

                    ' A term whose characters 9 and 10 are 91 becomes its first four characters
                    ' followed by "199100 "; terms with any other pair are copied whole.
                    Select Case Mid(arrayVerbaSequencia(x).dsFormula, 9, 2)

                        Case "81"
                            PePlusMinus = PePlusMinus & Mid(arrayVerbaSequencia(x).dsFormula, 1, 4) & "199100 "
                        Case "91"
                            PePlusMinus = PePlusMinus & Mid(arrayVerbaSequencia(x).dsFormula, 1, 4) & "199100 "
                        Case "82"
                            PePlusMinus = PePlusMinus & Mid(arrayVerbaSequencia(x).dsFormula, 1, 4) & "199200 "
                        Case "92"
                            PePlusMinus = PePlusMinus & Mid(arrayVerbaSequencia(x).dsFormula, 1, 4) & "199200 "
                        Case "93"
                            PePlusMinus = PePlusMinus & Mid(arrayVerbaSequencia(x).dsFormula, 1, 4) & "199300 "
                        Case "94"
                            PePlusMinus = PePlusMinus & Mid(arrayVerbaSequencia(x).dsFormula, 1, 4) & "199400 "
                        Case "95"
                            PePlusMinus = PePlusMinus & Mid(arrayVerbaSequencia(x).dsFormula, 1, 4) & "199500 "
                        Case Else
                            PePlusMinus = PePlusMinus & Mid(arrayVerbaSequencia(x).dsFormula, 1, 11)
                    End Select

                    ' Drops the 11 characters just handled, whichever branch built them.
                    arrayVerbaSequencia(x).dsFormula = Mid(arrayVerbaSequencia(x).dsFormula, 12)
                Loop

                ' Only arrayVerbaSequencia changes; the formula text in the database is untouched.
                arrayVerbaSequencia(x).dsFormula = PePlusMinus

            End If
        Next

        Exit Sub

    End Sub

    ''' <summary>
    ''' For every verba with a formula and a sqCalculo below PSequencia, checks whether its text
    ''' references PVerba as one of the twelve prefixes plus four digits plus "00"; PVerba 123 is
    ''' looked for as "VB012300" and so on. Each match becomes an "N" entry inserted after PPosicao,
    ''' with PVerba recorded in cdverbaOrigem.
    ''' </summary>
    Private Sub Verba_Pendente_Work(ByVal PVerba As Short, ByVal PSequencia As Short, ByVal PPosicao As Short)

        Dim y As Short

        For x = 1 To VBLibrary.VB6ArrayMethods.UBound6(arrayVerbaSequencia, 1)

            If arrayVerbaSequencia(x).SqCalculo < PSequencia And arrayVerbaSequencia(x).CdFormula > 0 Then
                If InStr(arrayVerbaSequencia(x).dsFormula, "VM" & VBLibrary.VB6Methods.Format6(PVerba, "0000", 0, 0) & "00") > 0 OrElse
                    InStr(arrayVerbaSequencia(x).dsFormula, "ZP" & VBLibrary.VB6Methods.Format6(PVerba, "0000", 0, 0) & "00") > 0 OrElse
                    InStr(arrayVerbaSequencia(x).dsFormula, "ZN" & VBLibrary.VB6Methods.Format6(PVerba, "0000", 0, 0) & "00") > 0 OrElse
                    InStr(arrayVerbaSequencia(x).dsFormula, "VB" & VBLibrary.VB6Methods.Format6(PVerba, "0000", 0, 0) & "00") > 0 OrElse
                    InStr(arrayVerbaSequencia(x).dsFormula, "VI" & VBLibrary.VB6Methods.Format6(PVerba, "0000", 0, 0) & "00") > 0 OrElse
                    InStr(arrayVerbaSequencia(x).dsFormula, "VL" & VBLibrary.VB6Methods.Format6(PVerba, "0000", 0, 0) & "00") > 0 OrElse
                    InStr(arrayVerbaSequencia(x).dsFormula, "QI" & VBLibrary.VB6Methods.Format6(PVerba, "0000", 0, 0) & "00") > 0 OrElse
                    InStr(arrayVerbaSequencia(x).dsFormula, "QM" & VBLibrary.VB6Methods.Format6(PVerba, "0000", 0, 0) & "00") > 0 OrElse
                    InStr(arrayVerbaSequencia(x).dsFormula, "HI" & VBLibrary.VB6Methods.Format6(PVerba, "0000", 0, 0) & "00") > 0 OrElse
                    InStr(arrayVerbaSequencia(x).dsFormula, "HM" & VBLibrary.VB6Methods.Format6(PVerba, "0000", 0, 0) & "00") > 0 OrElse
                    InStr(arrayVerbaSequencia(x).dsFormula, "CP" & VBLibrary.VB6Methods.Format6(PVerba, "0000", 0, 0) & "00") > 0 OrElse
                    InStr(arrayVerbaSequencia(x).dsFormula, "CN" & VBLibrary.VB6Methods.Format6(PVerba, "0000", 0, 0) & "00") > 0 Then

                    ' The list grows by one, and the loop below shifts every entry after PPosicao
                    ' up to free the slot at PPosicao + 1.
                    VBLibrary.VB6ArrayMethods.RedimPreserve6(locVerbaPendente, 0, VBLibrary.VB6ArrayMethods.UBound6(locVerbaPendente, 1) + 1)

                    For y = VBLibrary.VB6ArrayMethods.UBound6(locVerbaPendente, 1) To PPosicao + 1 Step -1
                        locVerbaPendente(y).cdVerba = locVerbaPendente(y - 1).cdVerba
                        locVerbaPendente(y).SqCalculo = locVerbaPendente(y - 1).SqCalculo
                        locVerbaPendente(y).CdFormula = locVerbaPendente(y - 1).CdFormula
                        locVerbaPendente(y).InAlterouSequencia.Value = locVerbaPendente(y - 1).InAlterouSequencia.Value
                        locVerbaPendente(y).cdverbaOrigem = locVerbaPendente(y - 1).cdverbaOrigem
                    Next

                    y = PPosicao + 1

                    locVerbaPendente(y).cdVerba = arrayVerbaSequencia(x).cdVerba
                    locVerbaPendente(y).SqCalculo = arrayVerbaSequencia(x).SqCalculo
                    locVerbaPendente(y).CdFormula = arrayVerbaSequencia(x).CdFormula
                    locVerbaPendente(y).InAlterouSequencia.Value = "N"

                    ' Records which moved verba caused this entry to be queued.
                    locVerbaPendente(y).cdverbaOrigem = PVerba

                    ' PPosicao is ByVal, so advancing it keeps several matches in scan order
                    ' without changing the caller's index.
                    PPosicao = PPosicao + 1

                End If
            End If

        Next

        Exit Sub

    End Sub

End Class
