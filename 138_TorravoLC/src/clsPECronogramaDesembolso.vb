' Builds and edits a month-by-month disbursement schedule for one expense, acting as the observer
' of the form it creates: the form calls back for grid values, cell validation, even splitting,
' clearing, restoring, saving and cancelling. Both constructors go through InicializaComum, which
' registers with the form, rounds the expense value, and either builds the months from database
' balances or adopts the supplied list and keeps a deep backup. Each month carries a running
' available balance (SaldoAte) that AtualizaSaldoAte lowers in every later month whenever a value
' is allocated. Each callback except RestauraRateio, Grava and Cancela checks that the subject is
' this form, so any other subject gets no effect, True or zero.
Option Strict On
Option Explicit On
Public Class clsPECronogramaDesembolso
    Implements ObservadorCronograma

    ''' <summary>
    ''' fListaMeses is the live schedule the grid reads and edits. fListaMesesBkp holds clones taken
    ''' only when a list was supplied and stays Nothing when MontaCronograma built the schedule,
    ''' which changes how RestauraRateio and Cancela behave.
    ''' </summary>
    Private fListaMeses, fListaMesesBkp As List(Of clsMesCronograma)
    Private fFormCronograma As frmPECronogramaDesembolso
    Private fDespesa As clsDespesa
    Private fValorDespesa As Double
    Private fDtMovimento As Date
    Private fMesInicio As Short

    ''' <summary>
    ''' One-based grid column numbers used by Fetch and CellValidate to choose which month field to
    ''' read or write.
    ''' </summary>
    Private Enum enuColGrid
        Mes = 1
        SaldoMes = 2
        SaldoAte = 3
        Valor = 4
    End Enum

    ''' <summary>
    ''' Returns the live list itself. A list passed to a constructor is this same instance, so grid
    ''' edits show in the caller's list until RestauraRateio swaps in new clones.
    ''' </summary>
    Public Property ListaCronograma As List(Of clsMesCronograma)
        Get
            Return fListaMeses
        End Get
        Set(ByVal value As List(Of clsMesCronograma))
            fListaMeses = value
        End Set
    End Property

    ''' <summary>
    ''' Objeto responsável pelo tratamento do cronograma de desembolso de uma despesa
    ''' </summary>
    ''' <param name="pCdDespesa">Código da despesa</param>
    ''' <param name="pAnoDespesa">Ano da despesa</param>
    ''' <param name="pDtMovimento">Data da último movimento da despesa</param>
    ''' <param name="pValorDespesa">Valor da despesa</param>
    ''' <param name="pListaCronograma">Lista de cronograma</param>
    Public Sub New(ByVal pCdDespesa As Integer, ByVal pAnoDespesa As Short, ByVal pDtMovimento As Date, ByVal pValorDespesa As Double, ByRef pListaCronograma As List(Of clsMesCronograma))
        fDespesa = New clsDespesa(pCdDespesa, pAnoDespesa)
        Call InicializaComum(pDtMovimento, pValorDespesa, pListaCronograma)
    End Sub

    ''' <summary>
    ''' Objeto responsável pelo tratamento do cronograma de desembolso de uma despesa
    ''' </summary>
    ''' <param name="pIdDespesa">Código a ID da despesa</param>
    ''' <param name="pDtMovimento">Data da último movimento da despesa</param>
    ''' <param name="pValorDespesa">Valor da despesa</param>
    ''' <param name="pListaCronograma">Lista de cronograma</param>
    Public Sub New(ByVal pIdDespesa As Integer, ByVal pDtMovimento As Date, ByVal pValorDespesa As Double, ByRef pListaCronograma As List(Of clsMesCronograma))
        fDespesa = New clsDespesa(pIdDespesa)
        Call InicializaComum(pDtMovimento, pValorDespesa, pListaCronograma)
    End Sub

    ''' <summary>
    ''' The parameterless constructor skips this, leaving the form, value and lists unset.
    ''' </summary>
    Private Sub InicializaComum(ByVal pDtMovimento As Date, ByVal pValorDespesa As Double, ByVal pListaCronograma As List(Of clsMesCronograma))
        fFormCronograma = New frmPECronogramaDesembolso
        fFormCronograma.RegistrarObservador(Me)

        ' Rounds to two decimals through a string round-trip, for example 1234.567 becomes
        ' 1234.57. Grava later compares the rounded total against this exact value.
        fValorDespesa = CDbl(pValorDespesa.ToString("F2"))

        fDtMovimento = pDtMovimento

        ' The movement month is the first month built. For example, a movement in September yields
        ' months 9 through 12.
        fMesInicio = CShort(DateAndTime.Month(pDtMovimento))

        If pListaCronograma Is Nothing OrElse pListaCronograma.Count = 0 Then
            MontaCronograma()
        Else
            fListaMeses = pListaCronograma

            ' Each month is cloned so grid edits never reach the backup. MemberwiseClone suffices
            ' because every month field is a value type.
            fListaMesesBkp = New List(Of clsMesCronograma)

            For Each nMes As clsMesCronograma In fListaMeses
                fListaMesesBkp.Add(CType(nMes.Clone, clsMesCronograma))
            Next nMes
        End If
    End Sub

    Public Sub New()

    End Sub
    Public Sub ChamaFormulario(ByVal pFormPai As SUControls.SUForm)

        fFormCronograma.ValorDespesa = fValorDespesa
        fFormCronograma.ChamaForm(pFormPai)

    End Sub

    ''' <summary>
    ''' Opens the database for the movement year and adds one entry per month from fMesInicio to 12,
    ''' each with a zero allocation. If opening fails it returns with the list empty, and an
    ''' exception inside the loop leaves the months added so far.
    ''' </summary>
    Private Sub MontaCronograma()
        Dim vMes As Short
        Dim vBoValidaSaldo As Boolean
        Dim vValorAte As Double = 0
        fListaMeses = New List(Of clsMesCronograma)

        glbdtMovimento = fDtMovimento
        Try
            'Abertura do banco de dados
            If Not (funAbreBancoDadosCP("LCcetil", CShort(Year(fDtMovimento)))) Then
                Exit Sub
            End If
            '

            For vMes = fMesInicio To 12
                Dim vMesValor As clsMesCronograma = New clsMesCronograma
                With vMesValor
                    .Mes = vMes
                    .ValorCronograma = 0
                    ' The first month built passes 0 as the fourth argument to funSaldoCronograma
                    ' and sets the flag; every later month passes 1.
                    If vBoValidaSaldo And vMes <> 1 Then
                        .SaldoMes = Convert.ToDouble(funSaldoCronograma(fDespesa.cdDespesa,
                                                                        fMesInicio,
                                                                        vMes,
                                                                        1, 0))
                    Else
                        .SaldoMes = Convert.ToDouble(funSaldoCronograma(fDespesa.cdDespesa,
                                                                        fMesInicio,
                                                                        vMes,
                                                                        0, 0))
                        vBoValidaSaldo = True
                    End If

                    ' SaldoAte accumulates month balances. For example, SaldoMes values of 100, 50
                    ' and 30 for October to December give SaldoAte values of 100, 150 and 180.
                    If vMes = fMesInicio Then
                        .SaldoAte = .SaldoMes
                    Else
                        If fListaMeses.Count > 0 Then
                            ' The previous month always exists here because months are appended
                            ' consecutively starting at fMesInicio.
                            vValorAte = (From vMesLista As clsMesCronograma In fListaMeses Where vMesLista.Mes = vMes - 1).FirstOrDefault.SaldoAte
                        End If
                        .SaldoAte = vValorAte + .SaldoMes
                    End If
                    ' Keeps the freshly computed running balance so LimpaRateio can undo every
                    ' allocation's effect on SaldoAte.
                    .SaldoAteBkp = .SaldoAte
                End With
                Call fListaMeses.Add(vMesValor)
            Next vMes

            '------------------------------------
            'Fechamento do banco de dados
            '-----------------
            If (Not funFechaBanco(True, True)) Then
                Call supSMsgBox(String.Format("Erro no fechamento do banco {0}.", "GARMETIX CP"), 48)
            End If
            '

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Function Exclui() As Boolean

    End Function

    ''' <summary>
    ''' Clears the schedule, then splits the expense into equal shares of value divided by pMeses,
    ''' rounded to cents. It walks ListaCronograma in stored order; the ordered query only supplies
    ''' the count. For example, 1000 over 3 months from October gives a share of 333.33: October
    ''' gets 333.33 and November 333.33, and December, as month 12, takes the remaining 333.34.
    ''' </summary>
    Public Sub FazRateio(ByVal sujeito As SujeitoCronograma, ByVal pMeses As Short) Implements ObservadorCronograma.FazRateio
        If sujeito.Equals(fFormCronograma) Then
            Call LimpaRateio(sujeito)
            Dim vValorDespesa As Double = fValorDespesa
            Dim vValorRateio As Double = CDbl((vValorDespesa / pMeses).ToString("F2"))
            For vIndex As Integer = 1 To (From vMes In ListaCronograma Order By vMes.Mes).ToList.Count
                If vValorDespesa = 0 Then
                    Exit For
                End If

                ' Unless glbBloqueiaCronograma is set, the month gets the share. When it is set,
                ' the share goes in only if the share or the remaining value is below the month's
                ' SaldoMes; otherwise the month takes its whole positive SaldoMes, or zero.
                If Not glbBloqueiaCronograma OrElse vValorRateio < ListaCronograma(vIndex - 1).SaldoMes OrElse vValorDespesa < ListaCronograma(vIndex - 1).SaldoMes Then
                    ' When less than one share is left, the month takes the remainder. For
                    ' example, 1000 over 2 months gives 500 each, and the remainder reaches zero
                    ' at the second month.
                    If vValorDespesa < vValorRateio Then
                        ListaCronograma(vIndex - 1).ValorCronograma = vValorDespesa
                        vValorDespesa = 0
                    Else
                        'ultimo mês coloca todo valor aqui
                        If ListaCronograma(vIndex - 1).Mes = 12 Then
                            ListaCronograma(vIndex - 1).ValorCronograma = vValorDespesa
                        Else
                            ListaCronograma(vIndex - 1).ValorCronograma = vValorRateio
                            vValorDespesa -= vValorRateio
                        End If
                        '
                    End If

                    ' Once everything is allocated, the later months keep the zero set by
                    ' LimpaRateio and the loop stops.
                    If vValorDespesa = 0 Then
                        AtualizaSaldoAte(ListaCronograma(vIndex - 1).Mes, ListaCronograma(vIndex - 1).ValorCronograma)
                        Exit Sub
                    End If

                Else
                    If ListaCronograma(vIndex - 1).SaldoMes <= 0 Then
                        ListaCronograma(vIndex - 1).ValorCronograma = 0
                    Else
                        ListaCronograma(vIndex - 1).ValorCronograma = ListaCronograma(vIndex - 1).SaldoMes
                        vValorDespesa -= ListaCronograma(vIndex - 1).SaldoMes
                    End If
                End If

                AtualizaSaldoAte(ListaCronograma(vIndex - 1).Mes, ListaCronograma(vIndex - 1).ValorCronograma)
            Next
        End If
    End Sub

    ''' <summary>
    ''' Row is the one-based grid row and maps to list index Row-1. An unknown column leaves Value
    ''' unchanged.
    ''' </summary>
    Public Sub Fetch(ByVal sujeito As SujeitoCronograma, ByRef Row As Integer, ByRef Col As Short, ByRef Value As String) Implements ObservadorCronograma.Fetch
        Try
            If sujeito.Equals(fFormCronograma) Then
                Select Case Col
                    Case CShort(enuColGrid.Mes)
                        Value = fListaMeses(Row - 1).Mes.ToString
                    Case CShort(enuColGrid.SaldoMes)
                        Value = fListaMeses(Row - 1).SaldoMes.ToString("F2")
                    Case CShort(enuColGrid.SaldoAte)
                        Value = fListaMeses(Row - 1).SaldoAte.ToString("F2")
                    Case CShort(enuColGrid.Valor)
                        Value = fListaMeses(Row - 1).ValorCronograma.ToString("F2")
                End Select
            End If
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Zeroes every allocation and resets SaldoAte from SaldoAteBkp, which undoes all
    ''' AtualizaSaldoAte reductions in one pass.
    ''' </summary>
    Public Sub LimpaRateio(ByVal sujeito As SujeitoCronograma) Implements ObservadorCronograma.LimpaRateio
        Try
            If sujeito.Equals(fFormCronograma) Then
                For Each vMesCronograma As clsMesCronograma In fListaMeses
                    vMesCronograma.ValorCronograma = 0
                    vMesCronograma.SaldoAte = vMesCronograma.SaldoAteBkp
                Next
            End If
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' With a backup, it builds a new list of clones, so the backup survives repeated restores. The
    ''' live list then stops being the caller's instance. Without a backup, it only clears the
    ''' allocations.
    ''' </summary>
    Public Sub RestauraRateio(ByVal sujeito As SujeitoCronograma) Implements ObservadorCronograma.RestauraRateio
        If fListaMesesBkp Is Nothing Then
            LimpaRateio(sujeito)
        Else
            fListaMeses = New List(Of clsMesCronograma)
            For Each nMes As clsMesCronograma In fListaMesesBkp
                fListaMeses.Add(CType(nMes.Clone, clsMesCronograma))
            Next nMes
        End If
    End Sub

    ''' <summary>
    ''' The number of months in the schedule is the upper bound for a split.
    ''' </summary>
    Public Function ValidaMesesRateio(ByVal sujeito As SujeitoCronograma, ByVal pMeses As Short, ByRef pMensagem As String) As Boolean Implements ObservadorCronograma.ValidaMesesRateio
        Try
            If sujeito.Equals(fFormCronograma) Then

                If pMeses > fListaMeses.Count Then
                    pMensagem = "Número de meses digitado maior que o disponível."
                    Return (False)
                End If
            End If

            Return (True)
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
            Return (False)
        End Try
    End Function

    ''' <summary>
    ''' Rounds the sum to cents so that shares such as 333.33, 333.33 and 333.34 compare equal to
    ''' 1000.00 in Grava despite binary fractions.
    ''' </summary>
    Public Function CalculaTotal(ByVal sujeito As SujeitoCronograma) As Double Implements ObservadorCronograma.CalculaTotal
        Try
            If sujeito.Equals(fFormCronograma) Then
                Return (CDbl((From mes In fListaMeses Select mes.ValorCronograma).Sum.ToString("F2")))
            Else
                Return (0)
            End If
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
            Return (0)
        End Try
    End Function

    Public Function QuantidadeMeses(ByVal sujeito As SujeitoCronograma) As Short Implements ObservadorCronograma.QuantidadeMeses
        Try
            If sujeito.Equals(fFormCronograma) Then
                Return (CShort(fListaMeses.Count))
            Else
                Return (0)
            End If
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
            Return (0)
        End Try
    End Function

    ''' <summary>
    ''' Runs three checks in order and stops at the first failure, setting the message. The
    ''' available-balance check applies only when the block flag is set and the value is positive,
    ''' comparing decimals against the month's SaldoAte. The total check reads the whole list, so
    ''' the month's new value must already be stored.
    ''' </summary>
    Private Function ValidaMes(ByVal sujeito As SujeitoCronograma, ByVal mes As clsMesCronograma, ByRef pMensagem As String) As Boolean
        Try
            If mes.ValorCronograma > fValorDespesa Then
                pMensagem = String.Format(String.Format("Valor informado para o mês {0} superior ao valor da despesa.", mes.Mes))
                Return (False)
            ElseIf glbBloqueiaCronograma AndAlso mes.ValorCronograma > 0 AndAlso Global.[AS].Comum.clsMath.IsMaior(CDec(mes.ValorCronograma), CDec(mes.SaldoAte)) Then
                pMensagem = String.Format(String.Format("Valor informado superior ao valor disponível para o mês {0}.", mes.Mes))
                Return (False)
            ElseIf Me.CalculaTotal(sujeito) > fValorDespesa Then
                pMensagem = "A soma dos valores informados no rateio é superior ao valor da despesa."
                Return (False)
            End If
            Return (True)
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
            Return (False)
        End Try
    End Function

    ''' <summary>
    ''' Only the value column has an effect, and re-entering the same value exits early. The new
    ''' value is stored before validation because the total check reads the list; on failure the old
    ''' value returns and Cancel is set. A non-numeric Value throws in CDbl and goes to
    ''' supTrataErro.
    ''' </summary>
    Public Sub CellValidate(ByVal sujeito As SujeitoCronograma, ByRef Row As Integer, ByRef Col As Short, ByRef Value As String, ByRef Cancel As Boolean, ByRef pMensagem As String) Implements ObservadorCronograma.CellValidate
        Try
            Dim vMes As Short = CShort(Row - 1)
            If sujeito.Equals(fFormCronograma) Then

                If Col = CShort(enuColGrid.Valor) Then
                    If CDbl(Value) = fListaMeses(vMes).ValorCronograma Then
                        Exit Sub
                    End If
                    Dim vValorCronogramaBkp As Double = fListaMeses(vMes).ValorCronograma
                    fListaMeses(vMes).ValorCronograma = CDbl(Value)
                    If Not ValidaMes(sujeito, fListaMeses(vMes), pMensagem) Then
                        Cancel = True
                        fListaMeses(vMes).ValorCronograma = vValorCronogramaBkp
                        Exit Sub
                    End If
                    ' Adjusts later months by the change only. For example, raising a month from
                    ' 100 to 150 lowers each later SaldoAte by 50.
                    Call AtualizaSaldoAte(fListaMeses(vMes).Mes, fListaMeses(vMes).ValorCronograma - vValorCronogramaBkp)
                End If
            End If
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Only months strictly after pMes change. A negative pValor, such as a lowered cell value,
    ''' raises their balances.
    ''' </summary>
    Private Sub AtualizaSaldoAte(ByVal pMes As Short, ByVal pValor As Double)
        For Each vMesCronograma As clsMesCronograma In fListaMeses
            If vMesCronograma.Mes > pMes Then
                vMesCronograma.SaldoAte -= pValor
            End If
        Next
    End Sub

    ''' <summary>
    ''' Every month must pass ValidaMes, then the rounded total must equal the rounded expense value
    ''' exactly, so a partial allocation cannot be saved.
    ''' </summary>
    Private Function Grava(ByVal sujeito As SujeitoCronograma, ByRef pMensagem As String) As Boolean Implements ObservadorCronograma.Grava
        Try
            For Each vMes As clsMesCronograma In fListaMeses

                If Not ValidaMes(sujeito, vMes, pMensagem) Then
                    Return (False)
                End If
            Next
            If Me.CalculaTotal(sujeito) <> fValorDespesa Then
                pMensagem = "Soma dos valores informados difere do valor da despesa"
                Return (False)
            End If

            Return (True)
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
            Return (False)
        End Try

    End Function

    ''' <summary>
    ''' When there is no backup, meaning the schedule came from MontaCronograma, it discards the
    ''' list, and ListaCronograma then returns Nothing.
    ''' </summary>
    Public Sub Cancela(ByVal sujeito As SujeitoCronograma) Implements ObservadorCronograma.Cancela
        If fListaMesesBkp IsNot Nothing Then
            Call RestauraRateio(sujeito)
        Else
            fListaMeses = Nothing
        End If
    End Sub

End Class
