' Private helpers of clsMovimentoContabil that check for an already generated movement, reorder
' the class-level locVerbaFichaRetencao list and choose the TCE trigger implementation.
' VerificaMovimentoGerado builds its SQL in glbSQL and reads the rows through glbSnapShot.
' ClassificaArray puts the expense-type 1 entries first and the type 3 entries after them, each
' group sorted by descending vlSaldo. It swaps entries through MoveArrayWork, MoveArrayArray and
' MoveWorkArray, which share the ArrayWork(1) slot, so those three must run in that order.
' FactoryTriggerTCE_Initialize fills locFactoryTriggerTCE from the company's state abbreviation.
Imports SULibrary
Imports GARMETIX.GP.AcessoDados
Imports GP.DAO
Imports GP.Extensoes
Imports GP.Global
Imports GP.Calculo
Imports GP.Toast
Imports GARMETIX.GP.Utils
Imports GP.Dominio.Repositorio
Imports VBLibrary.VB6ArrayMethods
Imports VBLibrary.VB6Support

Partial Public Class clsMovimentoContabil
#Region "Funções Privadas da Classe"
    ''' <summary>
    ''' Returns True when ICMovimento already has at least one row for the class's current exercise
    ''' year and month with the given calculation type and habilitation sequence.
    ''' </summary>
    Private Function VerificaMovimentoGerado(PtpCalculo As Short, PsqHabilitacao As Short) As Boolean
        Dim result As Boolean
        Dim locVerificaMovimentoGerado As Boolean

        ' The filter values are concatenated unquoted into the SQL, so all four are numeric
        ' comparisons.
        glbSQL = "Select * from ICMovimento"
        glbSQL = glbSQL & " where nrAnoExercicio =" & locAnoExercicio
        glbSQL = glbSQL & " and nrMesExercicio =" & locMesExercicio
        glbSQL = glbSQL & " and tpCalculo =" & PtpCalculo
        glbSQL = glbSQL & " and sqHabilitacao =" & PsqHabilitacao
        result = Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma)
        ' Any row at all counts as existing; an empty result leaves the local flag False.
        If glbSnapShot.EOF = False Then
            locVerificaMovimentoGerado = True
        End If
        ' glbSnapShot is shared global state, so it is closed before returning, whether or not a
        ' row was found.
        glbSnapShot.Close()

        VerificaMovimentoGerado = locVerificaMovimentoGerado

    End Function
    ''' <summary>
    ''' Works on locVerbaFichaRetencao as a 1-based list, with slot 0 unused. Entries whose
    ''' cdTipoDespesa is neither 1 nor 3 are left out of the rebuilt list.
    ''' </summary>
    Private Sub ClassificaArray()
        Dim locIndicadorZerados As Boolean = False
        Dim locIndicadorPagamentoClassificado As Boolean = False
        Dim locindicadorordem As Integer
        Dim locIndMoveParaIC As Boolean = False
        Dim i As Integer
        Dim J As Integer
        Dim T As Integer
        Dim Limite As Integer
        Dim Intervalo As Integer
        Dim B As Integer
        Dim C As Integer

        Dim a() As TypValorVerba
        Dim w() As TypValorVerba


        ' An upper bound of 0 means the list holds no real entries, so nothing is done.
        If UBound6(locVerbaFichaRetencao, 1) <> 0 Then
            ' A last entry with saldo "0" and a zero matricula is dropped before sorting, and the
            ' flag records that a slot must be added back afterwards.
            If Trim(locVerbaFichaRetencao(UBound6(locVerbaFichaRetencao, 1)).vlSaldo) = "0" And Val(locVerbaFichaRetencao(UBound6(locVerbaFichaRetencao, 1)).cdMatricula) = 0 Then
                ReDim Preserve locVerbaFichaRetencao(UBound6(locVerbaFichaRetencao, 1) - 1)
                locIndicadorZerados = True
            End If

            locIndMoveParaIC = False
            ' Slot 0 of a and w stays blank, matching the 1-based layout of locVerbaFichaRetencao.
            ReDim a(0)
            ReDim w(0)


            ' Splits the entries into a (type 1) and w (type 3), copying field by field.
            ' locIndMoveParaIC becomes True once any type 3 entry is found.
            For i = 1 To UBound6(locVerbaFichaRetencao, 1)
                If locVerbaFichaRetencao(i).cdTipoDespesa = 1 Then
                    ReDim Preserve a(UBound6(a, 1) + 1)
                    a(UBound6(a, 1)).cdMatricula = locVerbaFichaRetencao(i).cdMatricula
                    a(UBound6(a, 1)).Sqcontrato = locVerbaFichaRetencao(i).Sqcontrato
                    a(UBound6(a, 1)).cdLocalContabil = locVerbaFichaRetencao(i).cdLocalContabil
                    a(UBound6(a, 1)).cdverba = locVerbaFichaRetencao(i).cdverba
                    a(UBound6(a, 1)).cdEvento = locVerbaFichaRetencao(i).cdEvento
                    a(UBound6(a, 1)).cdCategoriaEconomica = locVerbaFichaRetencao(i).cdCategoriaEconomica
                    a(UBound6(a, 1)).vlVerba = locVerbaFichaRetencao(i).vlVerba
                    a(UBound6(a, 1)).vlSaldo = locVerbaFichaRetencao(i).vlSaldo
                    a(UBound6(a, 1)).cdTipoDespesa = locVerbaFichaRetencao(i).cdTipoDespesa
                    a(UBound6(a, 1)).cdReferencia = locVerbaFichaRetencao(i).cdReferencia
                    a(UBound6(a, 1)).inRetificacao = locVerbaFichaRetencao(i).inRetificacao
                    a(UBound6(a, 1)).cdDespesa = locVerbaFichaRetencao(i).cdDespesa
                End If

                If locVerbaFichaRetencao(i).cdTipoDespesa = 3 Then
                    ReDim Preserve w(UBound6(w, 1) + 1)

                    w(UBound6(w, 1)).cdMatricula = locVerbaFichaRetencao(i).cdMatricula
                    w(UBound6(w, 1)).Sqcontrato = locVerbaFichaRetencao(i).Sqcontrato
                    w(UBound6(w, 1)).cdLocalContabil = locVerbaFichaRetencao(i).cdLocalContabil
                    w(UBound6(w, 1)).cdverba = locVerbaFichaRetencao(i).cdverba
                    w(UBound6(w, 1)).cdEvento = locVerbaFichaRetencao(i).cdEvento
                    w(UBound6(w, 1)).cdCategoriaEconomica = locVerbaFichaRetencao(i).cdCategoriaEconomica
                    w(UBound6(w, 1)).vlVerba = locVerbaFichaRetencao(i).vlVerba
                    w(UBound6(w, 1)).vlSaldo = locVerbaFichaRetencao(i).vlSaldo
                    w(UBound6(w, 1)).cdTipoDespesa = locVerbaFichaRetencao(i).cdTipoDespesa
                    w(UBound6(w, 1)).cdReferencia = locVerbaFichaRetencao(i).cdReferencia
                    w(UBound6(w, 1)).inRetificacao = locVerbaFichaRetencao(i).inRetificacao
                    w(UBound6(w, 1)).cdDespesa = locVerbaFichaRetencao(i).cdDespesa
                    locIndMoveParaIC = True
                End If
            Next

            ' With exactly one entry of each type there is nothing to order, so the list is left
            ' as it is apart from any trailing zero entry dropped above.
            If UBound6(w, 1) = 1 And UBound6(a, 1) = 1 Then
                GoTo Final_ClassificaArray
            End If

            ' The first pass sorts the type 1 entries.
            ReDim locVerbaFichaRetencao(0)
            locVerbaFichaRetencao = CloneArray6(a, False)

            ' Runs at most twice: first to sort a, then to sort w before the two are joined.
            Do While True

                ' ArrayWork(1) is the temporary slot used by the three Move helpers during a swap.
                ReDim ArrayWork(1)

                Limite = UBound6(locVerbaFichaRetencao, 1)
                ' The gap T halves from about half the list down to 1. For Limite = 5: T = 3
                ' compares (1,4) and (2,5); T = 2 compares (1,3), (2,4) and (3,5); T = 1 compares
                ' each adjacent pair.
                For T = Int((Limite + 1) / 2) To 1 Step -1
                    Intervalo = CInt((Limite + 1) / T)
                    B = 1
                    ' Each block covers T starting positions, and Y is clamped so that J + T never
                    ' passes Limite. With Limite = 1 the clamp gives Y = 0, so no comparison runs.
                    For C = 1 To Intervalo - 1

                        Dim Y As Integer

                        Y = B + T - 1
                        If Y > Limite - T Then
                            Y = Limite - T
                        End If


                        For J = B To Y

                            locindicadorordem = 0

                            ' Only a non-blank saldo at J is compared. A smaller saldo at J than
                            ' at J + T triggers a swap, so larger balances move toward the front.
                            If Trim(locVerbaFichaRetencao(J).vlSaldo) <> "" Then
                                If CDbl(If(locVerbaFichaRetencao(J).vlSaldo = 0, 0, locVerbaFichaRetencao(J).vlSaldo)) <
                                    CDbl(If(locVerbaFichaRetencao(J + T).vlSaldo = 0, 0, locVerbaFichaRetencao(J + T).vlSaldo)) Then
                                    locindicadorordem = -1
                                End If
                                ' -1 converts to True in VB, so a nonzero indicator means a swap.
                                If locindicadorordem Then
                                    locindicadorordem = 0
                                    MoveArrayWork(J)
                                    MoveArrayArray(J, J + T)
                                    MoveWorkArray(J + T)
                                End If
                            End If
                        Next
                        B = B + T
                    Next
                Next

                ' Adds back one slot at the end to restore the length lost when the zero entry was
                ' dropped. The new slot holds default values, not the dropped entry's data.
                If locIndicadorZerados Then
                    ReDim Preserve locVerbaFichaRetencao(UBound6(locVerbaFichaRetencao, 1) + 1)
                End If

                ' With no type 3 entries, the sorted type 1 list is the final result.
                If locIndMoveParaIC = False Then
                    Exit Do
                End If
                If UBound6(locVerbaFichaRetencao, 1) = UBound6(a, 1) And locIndicadorPagamentoClassificado = False Then
                    ReDim a(0)
                    a = CloneArray6(locVerbaFichaRetencao, False)
                    locIndicadorPagamentoClassificado = True
                    ReDim locVerbaFichaRetencao(0)
                    locVerbaFichaRetencao = CloneArray6(w, False)
                Else
                    ' Second pass: the sorted list becomes w, and the list is rebuilt from a with
                    ' every w entry appended after it.
                    ReDim w(0)
                    w = CloneArray6(locVerbaFichaRetencao, False)
                    ReDim locVerbaFichaRetencao(0)
                    locVerbaFichaRetencao = CloneArray6(a, False)
                    ' Appends w from index 1, skipping its blank slot 0, so type 3 entries follow
                    ' all type 1 entries.
                    For i = 1 To UBound6(w, 1)
                        ReDim Preserve locVerbaFichaRetencao(UBound6(locVerbaFichaRetencao, 1) + 1)
                        locVerbaFichaRetencao(UBound6(locVerbaFichaRetencao, 1)).cdMatricula = w(i).cdMatricula
                        locVerbaFichaRetencao(UBound6(locVerbaFichaRetencao, 1)).Sqcontrato = w(i).Sqcontrato
                        locVerbaFichaRetencao(UBound6(locVerbaFichaRetencao, 1)).cdLocalContabil = w(i).cdLocalContabil
                        locVerbaFichaRetencao(UBound6(locVerbaFichaRetencao, 1)).cdverba = w(i).cdverba
                        locVerbaFichaRetencao(UBound6(locVerbaFichaRetencao, 1)).cdEvento = w(i).cdEvento
                        locVerbaFichaRetencao(UBound6(locVerbaFichaRetencao, 1)).cdCategoriaEconomica = w(i).cdCategoriaEconomica
                        locVerbaFichaRetencao(UBound6(locVerbaFichaRetencao, 1)).vlVerba = w(i).vlVerba
                        locVerbaFichaRetencao(UBound6(locVerbaFichaRetencao, 1)).vlSaldo = w(i).vlSaldo
                        locVerbaFichaRetencao(UBound6(locVerbaFichaRetencao, 1)).cdTipoDespesa = w(i).cdTipoDespesa
                        locVerbaFichaRetencao(UBound6(locVerbaFichaRetencao, 1)).cdReferencia = w(i).cdReferencia
                        locVerbaFichaRetencao(UBound6(locVerbaFichaRetencao, 1)).inRetificacao = w(i).inRetificacao
                        locVerbaFichaRetencao(UBound6(locVerbaFichaRetencao, 1)).cdDespesa = w(i).cdDespesa
                        locIndMoveParaIC = True
                    Next
                    Exit Do
                End If

            Loop
        End If

Final_ClassificaArray:
    End Sub
    ''' <summary>
    ''' First step of a swap: saves all twelve fields of entry x into ArrayWork(1). Any field added
    ''' to TypValorVerba must be copied here, in the two helpers below and in the copy loops of
    ''' ClassificaArray.
    ''' </summary>
    Private Sub MoveArrayWork(x As Integer)
        ArrayWork(1).cdMatricula = locVerbaFichaRetencao(x).cdMatricula
        ArrayWork(1).Sqcontrato = locVerbaFichaRetencao(x).Sqcontrato
        ArrayWork(1).cdLocalContabil = locVerbaFichaRetencao(x).cdLocalContabil
        ArrayWork(1).cdverba = locVerbaFichaRetencao(x).cdverba
        ArrayWork(1).cdEvento = locVerbaFichaRetencao(x).cdEvento
        ArrayWork(1).cdCategoriaEconomica = locVerbaFichaRetencao(x).cdCategoriaEconomica
        ArrayWork(1).vlVerba = locVerbaFichaRetencao(x).vlVerba
        ArrayWork(1).vlSaldo = locVerbaFichaRetencao(x).vlSaldo
        ArrayWork(1).cdTipoDespesa = locVerbaFichaRetencao(x).cdTipoDespesa
        ArrayWork(1).cdReferencia = locVerbaFichaRetencao(x).cdReferencia
        ArrayWork(1).inRetificacao = locVerbaFichaRetencao(x).inRetificacao
        ArrayWork(1).cdDespesa = locVerbaFichaRetencao(x).cdDespesa
    End Sub
    ''' <summary>
    ''' Second step of a swap: overwrites entry x with entry Y field by field. Entry x is lost
    ''' unless MoveArrayWork saved it first.
    ''' </summary>
    Private Sub MoveArrayArray(x As Integer, Y As Integer)
        locVerbaFichaRetencao(x).cdMatricula = locVerbaFichaRetencao(Y).cdMatricula
        locVerbaFichaRetencao(x).Sqcontrato = locVerbaFichaRetencao(Y).Sqcontrato
        locVerbaFichaRetencao(x).cdLocalContabil = locVerbaFichaRetencao(Y).cdLocalContabil
        locVerbaFichaRetencao(x).cdverba = locVerbaFichaRetencao(Y).cdverba
        locVerbaFichaRetencao(x).cdEvento = locVerbaFichaRetencao(Y).cdEvento
        locVerbaFichaRetencao(x).cdCategoriaEconomica = locVerbaFichaRetencao(Y).cdCategoriaEconomica
        locVerbaFichaRetencao(x).vlVerba = locVerbaFichaRetencao(Y).vlVerba
        locVerbaFichaRetencao(x).vlSaldo = locVerbaFichaRetencao(Y).vlSaldo
        locVerbaFichaRetencao(x).cdTipoDespesa = locVerbaFichaRetencao(Y).cdTipoDespesa
        locVerbaFichaRetencao(x).cdReferencia = locVerbaFichaRetencao(Y).cdReferencia
        locVerbaFichaRetencao(x).inRetificacao = locVerbaFichaRetencao(Y).inRetificacao
        locVerbaFichaRetencao(x).cdDespesa = locVerbaFichaRetencao(Y).cdDespesa
    End Sub
    ''' <summary>
    ''' Last step of a swap: writes the saved ArrayWork(1) fields into entry x, completing the
    ''' exchange.
    ''' </summary>
    Private Sub MoveWorkArray(x As Integer)
        locVerbaFichaRetencao(x).cdMatricula = ArrayWork(1).cdMatricula
        locVerbaFichaRetencao(x).Sqcontrato = ArrayWork(1).Sqcontrato
        locVerbaFichaRetencao(x).cdLocalContabil = ArrayWork(1).cdLocalContabil
        locVerbaFichaRetencao(x).cdverba = ArrayWork(1).cdverba
        locVerbaFichaRetencao(x).cdEvento = ArrayWork(1).cdEvento
        locVerbaFichaRetencao(x).cdCategoriaEconomica = ArrayWork(1).cdCategoriaEconomica
        locVerbaFichaRetencao(x).vlVerba = ArrayWork(1).vlVerba
        locVerbaFichaRetencao(x).vlSaldo = ArrayWork(1).vlSaldo
        locVerbaFichaRetencao(x).cdTipoDespesa = ArrayWork(1).cdTipoDespesa
        locVerbaFichaRetencao(x).cdReferencia = ArrayWork(1).cdReferencia
        locVerbaFichaRetencao(x).inRetificacao = ArrayWork(1).inRetificacao
        locVerbaFichaRetencao(x).cdDespesa = ArrayWork(1).cdDespesa
    End Sub
    Private Sub FactoryTriggerTCE_Initialize()
        ' Companies whose state abbreviation is "ES" get clsTriggerTCEES_GPCP, and every other
        ' state gets clsTriggerTCE_GPCPClass.
        If RetornaSiglaUFEmpresa() = "ES" Then
            locFactoryTriggerTCE = New clsTriggerTCEES_GPCP
        Else
            locFactoryTriggerTCE = New clsTriggerTCE_GPCPClass
        End If
    End Sub
#End Region

End Class
