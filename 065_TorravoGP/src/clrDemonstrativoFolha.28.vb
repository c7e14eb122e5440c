' Builds payroll report totals and print lines inside a controller that takes its form from the
' base SUControlador. Acumula_Valor_Liquido_2 reads class-level employee totals and the current
' level in snpControleQuebra, then adds them to general, on-leave (A), dismissed (D) and conselho
' tutelar (CT) accumulators, each kept per level and for break slot 1. The separation checkboxes
' decide which groups get each employee. Imprime_Assinatura prints a signature block through
' ImprimeLinhaDetalhe, the complement helpers route an amount by rectification code, and the
' remaining handlers toggle the form and gate tab changes.
Option Strict Off
Option Explicit On

Imports GP.Calculo
Imports GP.DAO
Imports GP.Dominio
Imports GP.Global
Imports GP.Toast
Imports VBLibrary

Partial Public Class clrDemonstrativoFolha
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Selection settings for the run; Acumula_Valor_Liquido_2 reads its nrNivelTotalizacao to
    ''' decide whether on-leave employees with motive 0 also count in the general level totals.
    ''' </summary>
    Dim dadosSelecaoFuncionario As New Seleciona
    Dim LocMascara As String = ""
    Dim locNomeTabela As String = ""
    Dim locNomeTabela2 As String = ""
    Dim LocCdLotacao As String = ""
    Dim locData As String = ""
    ''' <summary>
    ''' locLinha is printed as-is as the first line of the signature block in Imprime_Assinatura.
    ''' </summary>
    Dim locLinha As String = "", locLinhaLotacao As String = ""
    Dim LocTipoValor As String = ""
    ''' <summary>
    ''' Upper bound 25 gives 26 slots, indexes 0 through 25.
    ''' </summary>
    Dim ArraySalvaOpcoes(25) As String
    Dim locdtRescisao As String = ""

    Dim locTabelaWork As String = ""
    Dim locTipoVerba As String = ""
    Dim loc1Nivel As String = ""

    ''' <summary>
    ''' Hands the owning form to SUControlador; the checkboxes, SSTab1 and Form used below are
    ''' reached through this controller.
    ''' </summary>
    Public Sub New(ByVal parForm As SUControls.ISUForm)
        MyBase.New(parForm)
    End Sub

    ''' <summary>
    ''' Must run after the current employee's totals (plain and 13 variants) are computed and while
    ''' snpControleQuebra is positioned on that employee's row, because each per-level array is
    ''' indexed by its nrNivel. Break totals only ever use slot 1. Each group gets proventos,
    ''' vantagens, descontos, the net (proventos + vantagens - descontos) and formadoras in
    ''' Valor(1).
    ''' </summary>
    Private Sub Acumula_Valor_Liquido_2()

        ' General per-level filter: skip dismissed employees (valid rescission date) when they are
        ' separated, skip employees with motive >= 0 when on-leave separation is on, and skip
        ' conselho tutelar members when that option is on, unless the calculation type is 6 or 9
        ' or the Sem13 flag is set. And binds tighter than Or, so each parenthesised pair is
        ' tested as a unit.
        If ((chkSepararDemitidos.Value = 1 And Not VB6Methods.IsDate6(locdtRescisao)) Or chkSepararDemitidos.Value <> 1) AndAlso
           ((chkSepararAfastados.Value = 1 And Val(loccdMotivoAfastamento) < 0) Or chkSepararAfastados.Value <> 1) AndAlso
           ((chkConsiderarConselhoTutelar.Value = 1 And Not locIndConselheiroTutelar) Or
           chkConsiderarConselhoTutelar.Value = 0 Or locTpCalculo = 6 Or locIndConselheiroTutelarSem13 Or locTpCalculo = 9) Then

            locLiquidoNivel(snpControleQuebra!nrNivel.Value).valor1 = locLiquidoNivel(snpControleQuebra!nrNivel.Value).valor1 + modGPLIB.funFormataValor(locTotalProventos, 2)
            locLiquidoNivel(snpControleQuebra!nrNivel.Value).valor2 = locLiquidoNivel(snpControleQuebra!nrNivel.Value).valor2 + modGPLIB.funFormataValor(locTotalVantagens, 2)
            locLiquidoNivel(snpControleQuebra!nrNivel.Value).valor3 = locLiquidoNivel(snpControleQuebra!nrNivel.Value).valor3 + modGPLIB.funFormataValor(locTotalDescontos, 2)
            ' Net worked example: proventos 1000, vantagens 200, descontos 150 adds 1050 to
            ' valor4.
            locLiquidoNivel(snpControleQuebra!nrNivel.Value).valor4 = locLiquidoNivel(snpControleQuebra!nrNivel.Value).valor4 + modGPLIB.funFormataValor(locTotalProventos + locTotalVantagens - locTotalDescontos, 2)
            locLiquidoNivel(snpControleQuebra!nrNivel.Value).Valor(1) = locLiquidoNivel(snpControleQuebra!nrNivel.Value).Valor(1) + CStr(locTotalFormadoras)

        End If

        ' On-leave group: with separation on, any motive >= 0 goes to the A arrays. The filter
        ' above excludes these same employees, so they are not counted twice at level.
        If (chkSepararAfastados.Value = 1 And Val(loccdMotivoAfastamento) >= 0) Then
            locLiquidoNivelA(snpControleQuebra!nrNivel.Value).valor1 = locLiquidoNivelA(snpControleQuebra!nrNivel.Value).valor1 + modGPLIB.funFormataValor(locTotalProventos, 2)
            locLiquidoNivelA(snpControleQuebra!nrNivel.Value).valor2 = locLiquidoNivelA(snpControleQuebra!nrNivel.Value).valor2 + modGPLIB.funFormataValor(locTotalVantagens, 2)
            locLiquidoNivelA(snpControleQuebra!nrNivel.Value).valor3 = locLiquidoNivelA(snpControleQuebra!nrNivel.Value).valor3 + modGPLIB.funFormataValor(locTotalDescontos, 2)
            locLiquidoNivelA(snpControleQuebra!nrNivel.Value).valor4 = locLiquidoNivelA(snpControleQuebra!nrNivel.Value).valor4 + modGPLIB.funFormataValor(locTotalProventos + locTotalVantagens - locTotalDescontos, 2)
            locLiquidoNivelA(snpControleQuebra!nrNivel.Value).Valor(1) = locLiquidoNivelA(snpControleQuebra!nrNivel.Value).Valor(1) + CStr(locTotalFormadoras)
            ' Motive exactly 0 with a totalization level set is also added to the general level
            ' totals. Example: motive 0 lands in both A and general, while motive 3 lands only in
            ' A.
            If dadosSelecaoFuncionario.nrNivelTotalizacao > 0 And Val(loccdMotivoAfastamento) = 0 Then
                locLiquidoNivel(snpControleQuebra!nrNivel.Value).valor1 = locLiquidoNivel(snpControleQuebra!nrNivel.Value).valor1 + modGPLIB.funFormataValor(locTotalProventos, 2)
                locLiquidoNivel(snpControleQuebra!nrNivel.Value).valor2 = locLiquidoNivel(snpControleQuebra!nrNivel.Value).valor2 + modGPLIB.funFormataValor(locTotalVantagens, 2)
                locLiquidoNivel(snpControleQuebra!nrNivel.Value).valor3 = locLiquidoNivel(snpControleQuebra!nrNivel.Value).valor3 + modGPLIB.funFormataValor(locTotalDescontos, 2)
                locLiquidoNivel(snpControleQuebra!nrNivel.Value).valor4 = locLiquidoNivel(snpControleQuebra!nrNivel.Value).valor4 + modGPLIB.funFormataValor(locTotalProventos + locTotalVantagens - locTotalDescontos, 2)
                locLiquidoNivel(snpControleQuebra!nrNivel.Value).Valor(1) = locLiquidoNivel(snpControleQuebra!nrNivel.Value).Valor(1) + CStr(locTotalFormadoras)
            End If
        End If

        ' Break totals use the same dismissed and on-leave filter as the level totals, but not the
        ' conselho tutelar filter. Members stay in and are handled by the branches below.
        If ((chkSepararDemitidos.Value = 1 And Not VB6Methods.IsDate6(locdtRescisao)) Or chkSepararDemitidos.Value <> 1) AndAlso
           ((chkSepararAfastados.Value = 1 And Val(loccdMotivoAfastamento) < 0) Or chkSepararAfastados.Value <> 1) Then

            ' Without And/Or grouping this reads as (option on and not a member) or option off or
            ' calculation type 6. Each adds the plain totals, formatted with "#,###,##0.00".
            If chkConsiderarConselhoTutelar.Value = 1 And Not locIndConselheiroTutelar Or chkConsiderarConselhoTutelar.Value = 0 Or locTpCalculo = 6 Then
                locLiquidoQuebra(1).valor1 = locLiquidoQuebra(1).valor1 + VB6Methods.Format6(modGPLIB.funFormataValor(locTotalProventos, 2), "#,###,##0.00", 0, 0)
                locLiquidoQuebra(1).valor2 = locLiquidoQuebra(1).valor2 + VB6Methods.Format6(modGPLIB.funFormataValor(locTotalVantagens, 2), "#,###,##0.00", 0, 0)
                locLiquidoQuebra(1).valor3 = locLiquidoQuebra(1).valor3 + VB6Methods.Format6(modGPLIB.funFormataValor(locTotalDescontos, 2), "#,###,##0.00", 0, 0)
                locLiquidoQuebra(1).valor4 = locLiquidoQuebra(1).valor4 + VB6Methods.Format6(modGPLIB.funFormataValor(locTotalProventos + locTotalVantagens - locTotalDescontos, 2), "#,###,##0.00", 0, 0)
                locLiquidoQuebra(1).Valor(1) = locLiquidoQuebra(1).Valor(1) + VB6Methods.Format6(modGPLIB.funFormataValor(locTotalFormadoras, 2), "#,###,##0.00", 0, 0)
            ElseIf chkConsiderarConselhoTutelar.Value = 1 And locIndConselheiroTutelar And locTpCalculo <> 6 And Not locIndConselheiroTutelarSem13 Then
                locLiquidoQuebra(1).valor1 = locLiquidoQuebra(1).valor1 + VB6Methods.Format6(modGPLIB.funFormataValor(locTotalProventos13, 2), "#,###,##0.00", 0, 0)
                locLiquidoQuebra(1).valor2 = locLiquidoQuebra(1).valor2 + VB6Methods.Format6(modGPLIB.funFormataValor(locTotalVantagens13, 2), "#,###,##0.00", 0, 0)
                locLiquidoQuebra(1).valor3 = locLiquidoQuebra(1).valor3 + VB6Methods.Format6(modGPLIB.funFormataValor(locTotalDescontos13, 2), "#,###,##0.00", 0, 0)
                locLiquidoQuebra(1).valor4 = locLiquidoQuebra(1).valor4 + VB6Methods.Format6(modGPLIB.funFormataValor(locTotalProventos13 + locTotalVantagens13 - locTotalDescontos13, 2), "#,###,##0.00", 0, 0)
                locLiquidoQuebra(1).Valor(1) = locLiquidoQuebra(1).Valor(1) + VB6Methods.Format6(modGPLIB.funFormataValor(locTotalFormadoras13, 2), "#,###,##0.00", 0, 0)
            Else
                locLiquidoQuebra(1).valor1 = locLiquidoQuebra(1).valor1 + VB6Methods.Format6(modGPLIB.funFormataValor(locTotalProventos, 2), "#,###,##0.00", 0, 0)
                locLiquidoQuebra(1).valor2 = locLiquidoQuebra(1).valor2 + VB6Methods.Format6(modGPLIB.funFormataValor(locTotalVantagens, 2), "#,###,##0.00", 0, 0)
                locLiquidoQuebra(1).valor3 = locLiquidoQuebra(1).valor3 + VB6Methods.Format6(modGPLIB.funFormataValor(locTotalDescontos, 2), "#,###,##0.00", 0, 0)
                locLiquidoQuebra(1).valor4 = locLiquidoQuebra(1).valor4 + VB6Methods.Format6(modGPLIB.funFormataValor(locTotalProventos + locTotalVantagens - locTotalDescontos, 2), "#,###,##0.00", 0, 0)
                locLiquidoQuebra(1).Valor(1) = locLiquidoQuebra(1).Valor(1) + VB6Methods.Format6(modGPLIB.funFormataValor(locTotalFormadoras, 2), "#,###,##0.00", 0, 0)
            End If
        End If

        ' Break slot for on-leave employees, using the same motive >= 0 test as the A level
        ' arrays.
        If (chkSepararAfastados.Value = 1 And Val(loccdMotivoAfastamento) >= 0) Then
            locLiquidoQuebraA(1).valor1 = locLiquidoQuebraA(1).valor1 + VB6Methods.Format6(modGPLIB.funFormataValor(locTotalProventos, 2), "#,###,##0.00", 0, 0)
            locLiquidoQuebraA(1).valor2 = locLiquidoQuebraA(1).valor2 + VB6Methods.Format6(modGPLIB.funFormataValor(locTotalVantagens, 2), "#,###,##0.00", 0, 0)
            locLiquidoQuebraA(1).valor3 = locLiquidoQuebraA(1).valor3 + VB6Methods.Format6(modGPLIB.funFormataValor(locTotalDescontos, 2), "#,###,##0.00", 0, 0)
            locLiquidoQuebraA(1).valor4 = locLiquidoQuebraA(1).valor4 + VB6Methods.Format6(modGPLIB.funFormataValor(locTotalProventos + locTotalVantagens - locTotalDescontos, 2), "#,###,##0.00", 0, 0)
            locLiquidoQuebraA(1).Valor(1) = locLiquidoQuebraA(1).Valor(1) + VB6Methods.Format6(modGPLIB.funFormataValor(locTotalFormadoras, 2), "#,###,##0.00", 0, 0)
        End If

        ' Only with dismissed separation on and a rescission date that IsDate6 accepts; these
        ' employees are the ones the general filters exclude.
        If chkSepararDemitidos.Value = 1 And VB6Methods.IsDate6(locdtRescisao) Then
            locLiquidoNivelD(snpControleQuebra!nrNivel.Value).valor1 = locLiquidoNivelD(snpControleQuebra!nrNivel.Value).valor1 + modGPLIB.funFormataValor(locTotalProventos, 2)
            locLiquidoNivelD(snpControleQuebra!nrNivel.Value).valor2 = locLiquidoNivelD(snpControleQuebra!nrNivel.Value).valor2 + modGPLIB.funFormataValor(locTotalVantagens, 2)
            locLiquidoNivelD(snpControleQuebra!nrNivel.Value).valor3 = locLiquidoNivelD(snpControleQuebra!nrNivel.Value).valor3 + modGPLIB.funFormataValor(locTotalDescontos, 2)
            locLiquidoNivelD(snpControleQuebra!nrNivel.Value).valor4 = locLiquidoNivelD(snpControleQuebra!nrNivel.Value).valor4 + modGPLIB.funFormataValor(locTotalProventos + locTotalVantagens - locTotalDescontos, 2)
            locLiquidoNivelD(snpControleQuebra!nrNivel.Value).Valor(1) = locLiquidoNivelD(snpControleQuebra!nrNivel.Value).Valor(1) + CStr(locTotalFormadoras)
        End If

        ' Break counterpart of the dismissed level accumulation, with the same test and the
        ' formatted amounts.
        If chkSepararDemitidos.Value = 1 And VB6Methods.IsDate6(locdtRescisao) Then
            locLiquidoQuebraD(1).valor1 = locLiquidoQuebraD(1).valor1 + VB6Methods.Format6(modGPLIB.funFormataValor(locTotalProventos, 2), "#,###,##0.00", 0, 0)
            locLiquidoQuebraD(1).valor2 = locLiquidoQuebraD(1).valor2 + VB6Methods.Format6(modGPLIB.funFormataValor(locTotalVantagens, 2), "#,###,##0.00", 0, 0)
            locLiquidoQuebraD(1).valor3 = locLiquidoQuebraD(1).valor3 + VB6Methods.Format6(modGPLIB.funFormataValor(locTotalDescontos, 2), "#,###,##0.00", 0, 0)
            locLiquidoQuebraD(1).valor4 = locLiquidoQuebraD(1).valor4 + VB6Methods.Format6(modGPLIB.funFormataValor(locTotalProventos + locTotalVantagens - locTotalDescontos, 2), "#,###,##0.00", 0, 0)
            locLiquidoQuebraD(1).Valor(1) = locLiquidoQuebraD(1).Valor(1) + VB6Methods.Format6(modGPLIB.funFormataValor(locTotalFormadoras, 2), "#,###,##0.00", 0, 0)
        End If

        ' Conselho tutelar members always feed the CT arrays from the 13 totals when the option is
        ' on, even when the general blocks above also counted them.
        If (chkConsiderarConselhoTutelar.Value = 1 And locIndConselheiroTutelar) Then
            locLiquidoNivelCT(snpControleQuebra!nrNivel.Value).valor1 = locLiquidoNivelCT(snpControleQuebra!nrNivel.Value).valor1 + modGPLIB.funFormataValor(locTotalProventos13, 2)
            locLiquidoNivelCT(snpControleQuebra!nrNivel.Value).valor2 = locLiquidoNivelCT(snpControleQuebra!nrNivel.Value).valor2 + modGPLIB.funFormataValor(locTotalVantagens13, 2)
            locLiquidoNivelCT(snpControleQuebra!nrNivel.Value).valor3 = locLiquidoNivelCT(snpControleQuebra!nrNivel.Value).valor3 + modGPLIB.funFormataValor(locTotalDescontos13, 2)
            locLiquidoNivelCT(snpControleQuebra!nrNivel.Value).valor4 = locLiquidoNivelCT(snpControleQuebra!nrNivel.Value).valor4 + modGPLIB.funFormataValor(locTotalProventos13 + locTotalVantagens13 - locTotalDescontos13, 2)
            locLiquidoNivelCT(snpControleQuebra!nrNivel.Value).Valor(1) = locLiquidoNivelCT(snpControleQuebra!nrNivel.Value).Valor(1) + CStr(locTotalFormadoras13)

            ' The CT break slot gets the same 13 totals, formatted like the other break slots.
            locLiquidoQuebraCT(1).valor1 = locLiquidoQuebraCT(1).valor1 + VB6Methods.Format6(modGPLIB.funFormataValor(locTotalProventos13, 2), "#,###,##0.00", 0, 0)
            locLiquidoQuebraCT(1).valor2 = locLiquidoQuebraCT(1).valor2 + VB6Methods.Format6(modGPLIB.funFormataValor(locTotalVantagens13, 2), "#,###,##0.00", 0, 0)
            locLiquidoQuebraCT(1).valor3 = locLiquidoQuebraCT(1).valor3 + VB6Methods.Format6(modGPLIB.funFormataValor(locTotalDescontos13, 2), "#,###,##0.00", 0, 0)
            locLiquidoQuebraCT(1).valor4 = locLiquidoQuebraCT(1).valor4 + VB6Methods.Format6(modGPLIB.funFormataValor(locTotalProventos13 + locTotalVantagens13 - locTotalDescontos13, 2), "#,###,##0.00", 0, 0)
            locLiquidoQuebraCT(1).Valor(1) = locLiquidoQuebraCT(1).Valor(1) + VB6Methods.Format6(modGPLIB.funFormataValor(locTotalFormadoras13, 2), "#,###,##0.00", 0, 0)
        End If

    End Sub

    ''' <summary>
    ''' Prints three lines: locLinha, a rule of 36 dashes after 49 spaces, and the label after 61
    ''' spaces. The rule spans columns 50 to 85 and the 12-character label spans 62 to 73, so both
    ''' centre near column 67 and the label sits under the rule.
    ''' </summary>
    Private Sub Imprime_Assinatura()

        Try
            ImprimeLinhaDetalhe(locLinha, "")
            Dim vllinha1 As String = VB6Methods.String6(49, " ") & VB6Methods.String6(36, "-")
            ImprimeLinhaDetalhe(vllinha1, "")
            vllinha1 = VB6Methods.String6(61, " ") & "(ASSINATURA)"
            ImprimeLinhaDetalhe(vllinha1, "")
        Catch ex As Exception
            ' Errors go through supTrataErro with the VB Err object, not ex, and printing stops at
            ' the line that failed.
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Flips the form's enabled state instead of forcing it off, so a second call re-enables the
    ''' form.
    ''' </summary>
    Public Sub subDesabilitaCampos()
        Form.Enabled = Not Form.Enabled
    End Sub

    ''' <summary>
    ''' Adds parvlComplemento to one element of a one-dimensional verba array. Code "B" goes to
    ''' vlComplementoNr, "D" goes to vlComplRetificacao(1), and any other value goes to
    ''' vlComplRetificacao(2).
    ''' </summary>
    Private Sub subAtualizaValorComplementocomRetificacao(ByVal parinRetificacao As String, _
                                                          ByVal parvlComplemento As Double, _
                                                          ByVal parIndice1 As Integer, _
                                                          ByVal parIndice2 As Integer, _
                                                          ByRef parArray() As typverbas)
        If parinRetificacao = "B" Then
            parArray(parIndice1).vlComplementoNr = parArray(parIndice1).vlComplementoNr + parvlComplemento
        ElseIf parinRetificacao = "D" Then
            parArray(parIndice1).vlComplRetificacao(1) = parArray(parIndice1).vlComplRetificacao(1) + _
                                                         parvlComplemento
        Else
            parArray(parIndice1).vlComplRetificacao(2) = parArray(parIndice1).vlComplRetificacao(2) + _
                                                         parvlComplemento
        End If
    End Sub

    ''' <summary>
    ''' Two-dimensional overload with the same routing, addressing the element at (parIndice1,
    ''' parIndice2). VB picks this overload from the rank of the array passed.
    ''' </summary>
    Private Sub subAtualizaValorComplementocomRetificacao(ByVal parinRetificacao As String, _
                                                          ByVal parvlComplemento As Double, _
                                                          ByVal parIndice1 As Integer, _
                                                          ByVal parIndice2 As Integer, _
                                                          ByRef parArray(,) As typverbas)
        If parinRetificacao = "B" Then
            parArray(parIndice1, parIndice2).vlComplementoNr = parArray(parIndice1, parIndice2).vlComplementoNr + parvlComplemento
        ElseIf parinRetificacao = "D" Then
            parArray(parIndice1, parIndice2).vlComplRetificacao(1) = parArray(parIndice1, parIndice2).vlComplRetificacao(1) + _
                                                                     parvlComplemento
        Else
            parArray(parIndice1, parIndice2).vlComplRetificacao(2) = parArray(parIndice1, parIndice2).vlComplRetificacao(2) + _
                                                                     parvlComplemento
        End If
    End Sub

    ''' <summary>
    ''' Tab-change guard: ValidaTab checks the form against SSTab1, and a False result sets Cancel
    ''' so the tab does not change. If an exception is raised, it goes to supTrataErro and Cancel
    ''' keeps its incoming value.
    ''' </summary>
    Public Sub SSTab1_Changing(ByRef NextTab As Short, ByRef Cancel As Boolean)
        Try
            If Not ValidaTab(Form, SSTab1) Then
                Cancel = True
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

End Class
