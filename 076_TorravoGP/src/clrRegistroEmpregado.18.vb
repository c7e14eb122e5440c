' Holds validation helpers and button handlers for the employee registration controller. Most of
' the code checks the concurso rows kept in locArrayConcurso. ConsistedadosConcurso counts the
' valid rows through ObtemQtdRegistrosValidosTrgConcurso, checks each row against the CONC_
' tables, and then compares the last row with the cargo and function typed on the form through
' EhValidoCargoConcurso and EhValidoCargoFuncaoConcurso. These routines share the form controls,
' glbDtRef and the snpWork recordset. Separate helpers check budgeted vacancies and read
' organogram data.
Imports SULibrary
Imports VBLibrary

Partial Public Class clrRegistroEmpregado
    Inherits SULibrary.SUControlador


    ''' <summary>
    ''' Returns "0" when vacancy control is off or the limit is respected; otherwise returns a
    ''' message that starts with the flag's value, so callers must test for "0" rather than for an
    ''' empty string.
    ''' </summary>
    Private Function ConsiteVagasOcupadasCargo(ByVal pcdMatricula As Integer, ByVal pSqContrato As Short, ByVal pcdCargo As Short, ByVal pcdLocal As Short) As String
        Dim NumMaxVagas As Short
        Dim NumVagasOcupadas As Integer

        ' The company flag inControlaVagas turns the check on whenever it is nonzero.
        NumMaxVagas = BuscaInformacaoTabela("GP", "Empresa", "", "inControlaVagas")
        ConsiteVagasOcupadasCargo = "0"

        If NumMaxVagas Then
            ' Side effect: refreshes the shared glfMascara with the main organogram's mask before
            ' counting.
            glfMascara = BuscaDescricao("Organograma", glbcdOrganogramaPrincipal, "cdOrganograma", "dsMascara", "")

            'Rotina de consistência de vagas ocupadas por Cargo e Local

            Dim VagasOrçadas As Integer

            ' Budgeted vacancies for the cargo, using the "<=" comparison against the reference
            ' date glbDtRef.
            VagasOrçadas = QuadroVagas.RetornaQuantidadeVagas(pcdCargo, glbDtRef, "<=")

            NumVagasOcupadas = QuadroVagas.RetornaQuantidadeVagasOcupadas(pcdCargo, glbDtRef, pcdMatricula, pSqContrato)

            ' Adds function movements from glbDtRef up to the last day of that month, passed as a
            ' dd/mm/yyyy string.
            NumVagasOcupadas = NumVagasOcupadas + QuadroVagas.RetornaQuantidadeMovimentoFuncao(pcdCargo, glbDtRef, VB6Methods.Format6(modGPLIB.RetornaUltimoDiaMes(VB6Methods.CDate6(glbDtRef)), "dd/mm/yyyy", 0, 0), "", 0, 0)

            ' Counts the person being registered as one more occupant.
            NumVagasOcupadas = NumVagasOcupadas + 1

            ' Example: 5 budgeted, 4 occupied, 0 movements, plus 1 gives 5, which is not over 5,
            ' so it passes; with 5 occupied the total is 6 and the message is built.
            If NumVagasOcupadas > VagasOrçadas Then
                ConsiteVagasOcupadasCargo = NumMaxVagas & "Número de vagas excedido para o cargo " & pcdCargo & vbCr & "Vagas Orçadas = " & VagasOrçadas & vbCr & "Vagas Ocupadas = " & NumVagasOcupadas & vbCr
            End If
        End If
    End Function

    ''' <summary>
    ''' True only when the organogram has invincularTodosLocais = -1; a failed query also yields
    ''' False.
    ''' </summary>
    Private Function funTipoOrganograma(ByVal POrganograma) As Boolean
        funTipoOrganograma = False

        Dim rdoTipoOrgaograma As VBLibrary.DAORecordset

        If Not supCreateRecordset(String.Format("SELECT * " & vbCrLf &
                              "                                   FROM Organograma  " & vbCrLf &
                              "                                  WHERE cdOrganograma = {0} " & vbCrLf &
                              "                                    AND invincularTodosLocais = -1", POrganograma), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.ForwardOnly, glbPlataforma, rdoTipoOrgaograma) Then Exit Function

        If Not rdoTipoOrgaograma.EOF Then funTipoOrganograma = True

        rdoTipoOrgaograma.Close()
    End Function

    ''' <summary>
    ''' Returns the highest cdNivel of the organogram by reading the first row of a descending sort;
    ''' returns 0 when there are no levels or the query fails.
    ''' </summary>
    Function FunUltimoNivel(ByVal ParOrganograma As Short) As Short
        FunUltimoNivel = 0
        Dim RdoNiveis As VBLibrary.DAORecordset

        If Not supCreateRecordset($"SELECT cdNivel 
                         FROM Nivel 
                        WHERE cdOrganograma = {ParOrganograma} 
                     ORDER BY cdNivel DESC", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ForwardOnly, glbPlataforma, RdoNiveis) Then
            Return 0
        End If

        If Not RdoNiveis.EOF Then
            FunUltimoNivel = RdoNiveis("cdNivel").Value
        End If

        RdoNiveis.Close()
    End Function

    Private Function EhValidoCargoConcurso() As Boolean
        'Se esta retornar True, significa que é um concurso válido

        Dim x As Short
        ' The count of valid rows doubles as the index of the last row, so valid rows are expected
        ' to fill positions 1 to x with no gaps.
        x = ObtemQtdRegistrosValidosTrgConcurso()

        If x <= 0 Then
            ' With no concurso rows there is nothing to match, so the cargo is accepted.
            EhValidoCargoConcurso = True
            Exit Function
        End If

        Dim EhValido As Boolean = False
        'verifica se o cargo do concurso é o atual
        If locArrayConcurso(x).cdCargo = mskCdCargo.Text Then
            EhValido = True
        End If

        EhValidoCargoConcurso = EhValido
    End Function

    Private Function EhValidoCargoFuncaoConcurso() As Boolean
        'Essa funcao eh uma complemento da public function
        'EhValidoCargoConcurso, para verificar caso exista o cargo força-se verificar se ele tem a funçao cadastrada e se ela é apenas de concurso

        Dim x As Short
        ' Same rule as EhValidoCargoConcurso: an empty list is accepted, and the last row is at
        ' index x.
        x = ObtemQtdRegistrosValidosTrgConcurso()

        If x <= 0 Then
            EhValidoCargoFuncaoConcurso = True
            Exit Function
        End If

        '1º verifica se o cargo e funcao do concurso é o atual
        Dim EhValido As Boolean = False

        ' The cargo is compared numerically, the function in upper case, and the row must carry a
        ' non-blank cdTipoConcurso to count as a concurso function.
        If CDbl(Trim(CStr(mskCdCargo.Text))) = locArrayConcurso(x).cdCargo And UCase(txtcdFuncaoCargo.Text) = locArrayConcurso(x).cdFuncao And Trim(locArrayConcurso(x).cdTipoConcurso) <> "" Then
            EhValido = True
        End If

        EhValidoCargoFuncaoConcurso = EhValido
    End Function

    Private Function ObtemQtdRegistrosValidosTrgConcurso() As Short
        ' Untyped, so this is an Object counter that is converted to Short on return.
        Dim ContLinhasValidas
        ContLinhasValidas = 0

        Dim UBConcurso As Short

        UBConcurso = VB6ArrayMethods.UBound6(locArrayConcurso, 1)

        For x = 1 To UBConcurso
            ' A row counts as valid only when cdNroAno is positive; blank grid rows are skipped.
            If locArrayConcurso(x).cdNroAno > 0 Then
                ContLinhasValidas = ContLinhasValidas + 1
            End If
        Next

        ObtemQtdRegistrosValidosTrgConcurso = ContLinhasValidas
    End Function

    ''' <summary>
    ''' Returns an empty string when every check passes, otherwise the first error message. Checks
    ''' run row by row in a fixed order, and the cargo and function comparison runs only after all
    ''' rows pass.
    ''' </summary>
    Private Function ConsistedadosConcurso()
        ConsistedadosConcurso = ""

        Dim strInscricao As String
        strInscricao = ""

        Dim x As Short
        Dim UBConcurso As Short

        UBConcurso = ObtemQtdRegistrosValidosTrgConcurso()

        For x = 1 To UBConcurso
            ' The inscription must exist in CONC_Classificacao for the same concurso type,
            ' number/year and cargo.
            If BuscaInformacaoTabela("GP", "CONC_Classificacao", " cdTipoConcurso = " & locArrayConcurso(x).cdTipoConcurso & " and cdNroAno = " & locArrayConcurso(x).cdNroAno & " and cdCargo = " & locArrayConcurso(x).cdCargo & " and cdInscricao = " & locArrayConcurso(x).cdInscricao, "cdInscricao") = "" Then
                ConsistedadosConcurso = "Inscrição não cadastrada no Concurso."
                Exit Function
            End If

            ' The last row is the current concurso and must have no validity date; every earlier
            ' row must have one.
            If x = UBConcurso Then
                'Entao é a ultima linha da trgConcurso, logo NÃO deve ter a Data de validade informada

                If VB6Methods.IsDate6(locArrayConcurso(x).dtInclusao) Then
                    'Entao é invalido, pois ele contem Data de validade
                    ConsistedadosConcurso = "O último registro não deve possuir 'Data de Validade', pois este registro indica o cargo e concurso atual do contratado."
                    ' Redraws the offending grid row so the user sees which one failed.
                    trgConcurso.Refresh(x)
                    Exit Function
                End If
            Else
                'Se estiver validando as outras informacoes dos concursos, entao estas NAO possuem valores nulos

                If VB6Methods.IsDate6(locArrayConcurso(x).dtInclusao) = False Then
                    'Entao é invalido, pois ele NÃO contem Data de validade
                    ConsistedadosConcurso = "Todos os registros devem possuir 'Data de Validade', exceto o último, que indica o cargo e concurso atual do contratado."
                    Exit Function
                Else
                    'Nao pode ter Data de Validade do cargo menor que data de validade anterior
                    If x > 1 Then
                        ' yyyymmdd strings compare in date order; for example "20230105" <
                        ' "20230110". Dates must not decrease from one row to the next.
                        If VB6Methods.Format6(locArrayConcurso(x).dtInclusao, "yyyymmdd", 0, 0) < VB6Methods.Format6(locArrayConcurso(x - 1).dtInclusao, "yyyymmdd", 0, 0) Then
                            ConsistedadosConcurso = "Data de validade do concurso na linha " & x & " não pode ser menor que a data de validade do concurso anterior."
                            Exit Function
                        End If
                    End If
                End If
            End If

            ' Any row that has a validity date must not precede the admission date.
            If locArrayConcurso(x).dtInclusao <> "" And VB6Methods.IsDate6(locArrayConcurso(x).dtInclusao) Then
                If VB6Methods.Format6(locArrayConcurso(x).dtInclusao, "yyyymmdd", 0, 0) < VB6Methods.Format6(mskDtAdmissao.Text, "yyyymmdd", 0, 0) Then
                    ConsistedadosConcurso = "Data de validade do cargo no concurso é menor que a data de admissão."
                    Exit Function
                End If
            End If

            ' Loads the concurso cargo into the shared snpWork to check its homologation and
            ' result dates.
            If Not supCreateRecordset(String.Format("SELECT * " & vbCrLf &
                                  "                             FROM CONC_Cargo CC" & vbCrLf &
                                  "                            WHERE CC.cdTipoConcurso = {0}" & vbCrLf &
                                  "                              AND CC.cdNroAno       = {1}" & vbCrLf &
                                  "                              AND CC.cdCargo        = {2}", locArrayConcurso(x).cdTipoConcurso, locArrayConcurso(x).cdNroAno, locArrayConcurso(x).cdCargo), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.ForwardOnly, glbPlataforma, snpWork) Then
                ConsistedadosConcurso = "Ocorreu erro ao verificar o cargo do concurso."
                Exit Function
            End If

            ' The cargo must have a homologation date before any of its dates are compared.
            If VB6Methods.IsDate6(snpWork("dtHomologacao").Value) = False Then
                ConsistedadosConcurso = "Cargo do Concurso não está homologado."
                Exit Function
            Else
                If VB6Methods.IsDate6(locArrayConcurso(x).dtInclusao) Then
                    'Como o cargo esta homologado entao nao pode ter DATA VALIDADE do cargo menor que Resultado do concurso
                    If VB6Methods.Format6(locArrayConcurso(x).dtInclusao, "yyyymmdd", 0, 0) < VB6Methods.Format6(snpWork("dtResultado").Value, "yyyymmdd", 0, 0) Then
                        ConsistedadosConcurso = "Data de validade do cargo no concurso menor que a data de publicação do resultado do concurso."
                        Exit Function
                    End If

                    'Nao pode ter Data de Validade do cargo menor que data de admissao
                    If VB6Methods.Format6(locArrayConcurso(x).dtInclusao, "yyyymmdd", 0, 0) < VB6Methods.Format6(mskDtAdmissao.Text, "yyyymmdd", 0, 0) Then
                        ConsistedadosConcurso = "Data de validade do cargo no concurso menor que a data de admissão."
                        Exit Function
                    End If

                    'Nao pode ter Data de Validade do cargo maior que data base
                    If VB6Methods.Format6(locArrayConcurso(x).dtInclusao, "yyyymmdd", 0, 0) > VB6Methods.Format6(glbDtRef, "yyyymmdd", 0, 0) Then
                        ConsistedadosConcurso = "Data de validade do cargo no concurso maior que a data de referência da folha."
                        Exit Function
                    End If
                End If
            End If
            ' Reached only when the row passes; snpWork is reopened for the next row.
            snpWork.Close()
        Next

        'Se tudo foi valido até aqui, entao verifica se o cargo do funcioain eh o
        'mesmo que o cargo da ultima linha da trgConcurso
        If EhValidoCargoConcurso() = False Then
            ' Runs only after every row is valid: the employee's cargo must match the cargo of the
            ' last row.
            ConsistedadosConcurso = "Cargo do funcionário deve ser igual ao cargo vinculado no concurso."
            Exit Function
        End If

        'verifica se a funcao FORÇADA do funcioanario é a mesma que a funcao FORÇADA no concurso
        If ConcursoCargoPossuiFuncao(Val(locArrayConcurso(UBConcurso).cdTipoConcurso), locArrayConcurso(UBConcurso).cdNroAno, locArrayConcurso(UBConcurso).cdCargo) Then
            ' The function is compared only when the last row's concurso cargo has a function
            ' registered.
            If EhValidoCargoFuncaoConcurso() = False Then
                ConsistedadosConcurso = "Função do funcionário deve ser igual a função vinculada no concurso."
                Exit Function
            End If
        End If

        'Se PASSOU POR TODAS AS VALIDACOES, NAO DEVE HAVER MSG
        ConsistedadosConcurso = strInscricao
    End Function

    ''' <summary>
    ''' Returns the 1-based index of the first mandatory indicator with an empty Sequencia, or 0
    ''' when all are filled.
    ''' </summary>
    Private Function ConsisteIndicadorFuncional() As Short
        Dim IndiceArray As Short

        ConsisteIndicadorFuncional = 0

        For IndiceArray = 1 To VB6ArrayMethods.UBound6(locArrayIndicadorFuncional, 1)
            If locArrayIndicadorFuncional(IndiceArray).Sequencia = "" And locArrayIndicadorFuncional(IndiceArray).inObrigatorio = True Then
                ConsisteIndicadorFuncional = IndiceArray
                Exit For
            End If
        Next
    End Function


    Public Sub cmdIndicadorFuncional_Click()
        Try
            ' Unloads any open instance first so the form opens fresh. The matricula and contract
            ' are handed over through globals, which must be set before Show.
            VB6Methods.Unload6(ContratoForms.frmMovimentoIndicadorFuncional)
            GlbcdMatriculaInd = glfcdMatricula
            GlbSqContratoInd = mskSqContrato.Text

            ' Permissions are loaded from the button bar menu before the form is shown.
            supLePermissoesFuncao(sbbButtonBar.Menu)
            ContratoForms.frmMovimentoIndicadorFuncional.Show(0, Nothing)

        Catch excErro As Exception

            ' Errors go to the shared handler through the VB Err object rather than the caught
            ' exception.
            supTrataErro(Err, Nothing)
        End Try
    End Sub


    Public Sub sbbButtonBar_Limpa()
        Try
            sbbButtonBar.Buttons("Exclui").Enabled = False

            ' Matricula 999999 also clears the contract field, which the general clearing does not
            ' do.
            If Val(mskCdMatricula.Text) = 999999 Then mskSqContrato.Clear()

            Limpa_form()

            ' Returns to the first tab; the focus goes back to the matricula field only when the
            ' name field is disabled.
            TrocaTab(SSTab1, 0)

            If TxtNmFuncionario.Enabled = False Then supVoltaCampo(mskCdMatricula)

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Catch excErro As Exception

            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub cmdLivres_Click()
        Try
            ' Looks for free sequence numbers, passing the current value of glfduplicado.
            SequenciaLivre(glfduplicado)

        Catch excErro As Exception

            supTrataErro(Err, Nothing)
        End Try
    End Sub
End Class
