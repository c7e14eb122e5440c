' Checks that the MSC balances read through the XBRL service net to zero within three groups of
' account classes: 1 to 4, 5 to 6, and 7 to 8. The validation works in two modes. With no
' container, it only records the pass or fail result for the unit group. With a container, it also
' writes the balance rows of every group that does not net to zero. The XBRL service is set up in
' a fixed order before balances are read: the unit list, then the database connections, then the
' validation context.
Imports Torravo.GeraTXT
Imports Torravo.REINF
Imports Torravo.GeraTXT.clsControleGeraTXT
Imports Torravo.Validacoes.constGeraTXT
Imports JALVIVIK.Xbrl.App
Imports JALVIVIK.Xbrl.Dominio
Imports JALVIVIK.Xbrl.Dominio.DePara

Partial Public Class clsValidacoesConferencias

    ''' <summary>
    ''' Returns True only when all three group sums are exactly zero. When parContainer is given,
    ''' the result is not recorded through subGravaValidacaoResultadoUG; the container is only
    ''' filled with the offending groups. Any exception ends in a False return.
    ''' </summary>
    Public Function funValidate_VC55(Optional ByVal parContainer As SULibrary.clsContainer = Nothing) As Boolean
        ' Account mask for the display rows; the leading X is replaced by the class digit, so
        ' class 5 becomes "5.0.0.0.0.00.00".
        Const cptmsc_estrut_conta_valor_dc As String = "X.0.0.0.0.00.00"

        Dim lclsControleImportacaoSRV As New ControleImportacaoSRV
        Dim llstGrupoUnidadesGestoras As List(Of Short)

        Try
            ' The service must be initialised before ObterListaUGs is called on it.
            lclsControleImportacaoSRV.Inicializar()

            ' The unit codes from this list, together with the selected unit, set the scope that
            ' InicializarValidacao gives to the balance query.
            llstGrupoUnidadesGestoras = lclsControleImportacaoSRV.
                ObterListaUGs(True, String.Empty)

            Dim lclsXbrlAppService As New XbrlAppService()

            ' For a group with more than one unit this is the fixed value 9999 rather than a
            ' single unit code; see FunRetornaUG.
            Dim lclsUnidadeGestoraSel As Short = FunRetornaUG()

            lclsXbrlAppService.InicializarConexaoBd(
                                  glbDatabaseMvtoODBC.Connect,
                                  glbDataBasePAODBC.Connect)

            ' The validation context (rule month, unit list and selected unit) has to be in place
            ' before ObterSaldosValidacaoMSC is called.
            lclsXbrlAppService.InicializarValidacao(glfMesRegra, False,
                                                    llstGrupoUnidadesGestoras, lclsUnidadeGestoraSel)

            Dim ldctSaldosMSC As Dictionary(Of Short, Decimal)
            ' The dictionary is keyed by the account class digit (1 to 8) and holds that class's
            ' balance, with a negative value read as a credit.
            If Not lclsXbrlAppService.ObterSaldosValidacaoMSC(ldctSaldosMSC) Then
                TratamentoExcecoes.sugRepassaMensagemExcecao(
                    "Não foi possível obter os saldos da MSC.")
            End If

            ' Each group must sum to exactly zero. Example: 1=100, 2=-40, 3=-60, 4=0 sums to 0 and
            ' passes. But 5=10 and 6=-5 sums to 5, so the whole validation fails even if the other
            ' groups balance.
            Dim lblnFuncaoValida As Boolean =
            (ldctSaldosMSC.Where(Function(a) a.Key >= 1 AndAlso a.Key <= 4).Sum(
                 Function(s) s.Value) = Decimal.Zero AndAlso
             ldctSaldosMSC.Where(Function(a) a.Key >= 5 AndAlso a.Key <= 6).Sum(
                 Function(s) s.Value) = Decimal.Zero AndAlso
             ldctSaldosMSC.Where(Function(a) a.Key >= 7 AndAlso a.Key <= 8).Sum(
                 Function(s) s.Value) = Decimal.Zero)

            ' This is the recording-only mode: the result is saved under the code "VC55" for the
            ' current unit group and nothing is displayed.
            If parContainer Is Nothing Then
                subGravaValidacaoResultadoUG("VC55", lblnFuncaoValida, glfinGrupoUnidadeGestora, Nothing)
                Return lblnFuncaoValida
            End If

            ' Adicionando os campos para exibição dos saldos
            parContainer.AddField("Conta", SULibrary.enuContainerDataType.etCaracter)
            ' The column names added here are the exact names later used by FieldByName, so they
            ' must stay in step.
            parContainer.AddField("Saldo", SULibrary.enuContainerDataType.etCurrency)
            parContainer.AddField("D/C", SULibrary.enuContainerDataType.etCaracter)

            ' Gerando os dados para exibição dos saldos

            If ldctSaldosMSC.Where(Function(a) a.Key >= 1 AndAlso a.Key <= 4).Sum(
                 Function(s) s.Value) <> Decimal.Zero Then

                ' Each Insert starts a new row that the following FieldByName assignments fill. A
                ' class missing from the dictionary gets a zero balance, because FirstOrDefault
                ' returns a default pair whose Decimal value is 0.
                parContainer.Insert()
                parContainer.FieldByName("Conta").AsString =
                    cptmsc_estrut_conta_valor_dc.Replace("X", "1")
                parContainer.FieldByName("Saldo").AsCurrency =
                    ldctSaldosMSC.FirstOrDefault(Function(a) a.Key = 1).Value
                ' The flag is read back from the Saldo just written, so Saldo must be set first.
                ' Only a negative balance gives "C"; zero and positive balances give "D".
                parContainer.FieldByName("D/C").AsString =
                    If(parContainer.FieldByName("Saldo").AsCurrency < Decimal.Zero, "C"c, "D"c)

                parContainer.Insert()
                parContainer.FieldByName("Conta").AsString =
                    cptmsc_estrut_conta_valor_dc.Replace("X", "2")
                parContainer.FieldByName("Saldo").AsCurrency =
                    ldctSaldosMSC.FirstOrDefault(Function(a) a.Key = 2).Value
                parContainer.FieldByName("D/C").AsString =
                    If(parContainer.FieldByName("Saldo").AsCurrency < Decimal.Zero, "C"c, "D"c)

                parContainer.Insert()
                parContainer.FieldByName("Conta").AsString =
                    cptmsc_estrut_conta_valor_dc.Replace("X", "3")
                parContainer.FieldByName("Saldo").AsCurrency =
                    ldctSaldosMSC.FirstOrDefault(Function(a) a.Key = 3).Value
                parContainer.FieldByName("D/C").AsString =
                    If(parContainer.FieldByName("Saldo").AsCurrency < Decimal.Zero, "C"c, "D"c)

                parContainer.Insert()
                parContainer.FieldByName("Conta").AsString =
                    cptmsc_estrut_conta_valor_dc.Replace("X", "4")
                parContainer.FieldByName("Saldo").AsCurrency =
                    ldctSaldosMSC.FirstOrDefault(Function(a) a.Key = 4).Value
                parContainer.FieldByName("D/C").AsString =
                    If(parContainer.FieldByName("Saldo").AsCurrency < Decimal.Zero, "C"c, "D"c)

                parContainer.Insert()
                ' The total row repeats the group sum tested above. With 5=10 and 6=-5 the rows
                ' would be 10 D, -5 C and TOTAL 5 D.
                parContainer.FieldByName("Conta").AsString = "TOTAL            "
                parContainer.FieldByName("Saldo").AsCurrency =
                    ldctSaldosMSC.Where(Function(a) a.Key >= 1 AndAlso a.Key <= 4).Sum(
                        Function(s) s.Value)
                parContainer.FieldByName("D/C").AsString =
                    If(parContainer.FieldByName("Saldo").AsCurrency < Decimal.Zero, "C"c, "D"c)

            End If

            ' Rows are written only for groups that fail, so a passing group adds nothing to the
            ' container.
            If ldctSaldosMSC.Where(Function(a) a.Key >= 5 AndAlso a.Key <= 6).Sum(
                 Function(s) s.Value) <> Decimal.Zero Then

                parContainer.Insert()
                parContainer.FieldByName("Conta").AsString =
                    cptmsc_estrut_conta_valor_dc.Replace("X", "5")
                parContainer.FieldByName("Saldo").AsCurrency =
                    ldctSaldosMSC.FirstOrDefault(Function(a) a.Key = 5).Value
                parContainer.FieldByName("D/C").AsString =
                    If(parContainer.FieldByName("Saldo").AsCurrency < Decimal.Zero, "C"c, "D"c)

                parContainer.Insert()
                parContainer.FieldByName("Conta").AsString =
                    cptmsc_estrut_conta_valor_dc.Replace("X", "6")
                parContainer.FieldByName("Saldo").AsCurrency =
                    ldctSaldosMSC.FirstOrDefault(Function(a) a.Key = 6).Value
                parContainer.FieldByName("D/C").AsString =
                    If(parContainer.FieldByName("Saldo").AsCurrency < Decimal.Zero, "C"c, "D"c)

                parContainer.Insert()
                parContainer.FieldByName("Conta").AsString = "TOTAL            "
                parContainer.FieldByName("Saldo").AsCurrency =
                    ldctSaldosMSC.Where(Function(a) a.Key >= 5 AndAlso a.Key <= 6).Sum(
                        Function(s) s.Value)
                parContainer.FieldByName("D/C").AsString =
                    If(parContainer.FieldByName("Saldo").AsCurrency < Decimal.Zero, "C"c, "D"c)

            End If

            ' Same layout as the other groups: one row per class followed by a TOTAL row.
            If ldctSaldosMSC.Where(Function(a) a.Key >= 7 AndAlso a.Key <= 8).Sum(
                 Function(s) s.Value) <> Decimal.Zero Then

                parContainer.Insert()
                parContainer.FieldByName("Conta").AsString =
                    cptmsc_estrut_conta_valor_dc.Replace("X", "7")
                parContainer.FieldByName("Saldo").AsCurrency =
                    ldctSaldosMSC.FirstOrDefault(Function(a) a.Key = 7).Value
                parContainer.FieldByName("D/C").AsString =
                    If(parContainer.FieldByName("Saldo").AsCurrency < Decimal.Zero, "C"c, "D"c)

                parContainer.Insert()
                parContainer.FieldByName("Conta").AsString =
                    cptmsc_estrut_conta_valor_dc.Replace("X", "8")
                parContainer.FieldByName("Saldo").AsCurrency =
                    ldctSaldosMSC.FirstOrDefault(Function(a) a.Key = 8).Value
                parContainer.FieldByName("D/C").AsString =
                    If(parContainer.FieldByName("Saldo").AsCurrency < Decimal.Zero, "C"c, "D"c)

                parContainer.Insert()
                parContainer.FieldByName("Conta").AsString = "TOTAL            "
                parContainer.FieldByName("Saldo").AsCurrency =
                    ldctSaldosMSC.Where(Function(a) a.Key >= 7 AndAlso a.Key <= 8).Sum(
                        Function(s) s.Value)
                parContainer.FieldByName("D/C").AsString =
                    If(parContainer.FieldByName("Saldo").AsCurrency < Decimal.Zero, "C"c, "D"c)

            End If

            ' Reached in display mode after the container has been filled; the result is returned
            ' without being recorded.
            Return lblnFuncaoValida
        Catch objException As Exception
            ' Validation exceptions are shown through the system message handler, and in recording
            ' mode a failed result is stored so the unit group still gets an entry for VC55. Any
            ' other exception is passed on to the general handler without being recorded.
            If TypeOf objException Is Dominio.ValidacaoException Then
                sugTrataMensagensSistema(objException)
                If parContainer Is Nothing Then
                    subGravaValidacaoResultadoUG("VC55", False, glfinGrupoUnidadeGestora, Nothing)
                End If
            Else
                TratamentoExcecoes.sugRepassaMensagemExcecao(objException)
            End If
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Gives the unit code used to select the validation scope, based on how many records
    ''' cGrupoUnidadeGestora holds.
    ''' </summary>
    Private Function FunRetornaUG() As Short

        cGrupoUnidadeGestora.MoveFirst()

        ' MoveFirst above ensures that the single-record case reads cdUnidadeGestora from the
        ' first record. With more than one record, the fixed value 9999 is returned instead of any
        ' one code.
        If cGrupoUnidadeGestora.Count > 1 Then
            Return 9999
        Else
            Return CShort(cGrupoUnidadeGestora.FieldByName("cdUnidadeGestora").AsInteger)
        End If

    End Function

End Class
