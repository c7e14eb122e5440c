' Partial controller, built on SUControlador, for a form that edits dated movement rows for an
' employee contract, with the rows held in the LocMovimento array. Verificar_Intervalos_Grid
' checks one row's period against every other row and returns "OK" or a message for the caller to
' show. Choosing an employee sets LoccdMatricula, reloads the data and locks the cargo labels. The
' two database checks build their SQL in the shared glbSQL global and query the company database
' through supCreateRecordset, so each call overwrites that text.
Imports SULibrary
Imports SUControls
Imports VBLibrary
Imports SULibrary.modSUSQL
Imports LayoutsESocial
Imports GP.DAO
Imports GP.Dominio
Imports GP.Comum

Partial Public Class clrMovimentoFuncao

    Inherits SULibrary.SUControlador

    Private dadosSelecaoFuncionario As New Seleciona
    Private loccdFuncaoCargo As String = ""
    Private locNrSequenciaFaixa As String = ""
    Private LocNrSequenciaLimite As String = ""
    Private locMsg As String = ""
    Private LocMascara As String = ""
    Private LoctpVinculoEmpregaticio As String = ""
    Private locDescricaoLog As String = ""
    Private locNomeSubstituto As String = ""
    Private locNomeTabela As String = ""
    Private locSqlLeitura As String = ""

    Public WithEvents fraDados As SUControls.ISUFrame
    Private locString As String = ""

#Region " SituacaoContrato "
    Friend Structure SituacaoContrato
        Dim dsSituacaoContrato As String
        Dim inSubstitui As String
        Dim inLiberaVaga As String
    End Structure
#End Region

#Region " typMovimento "
    ''' <summary>
    ''' Row of the movement grid: a Guid plus 31 text columns. Verificar_Intervalos_Grid treats
    ''' campo8 as a period start and campo9 as its end.
    ''' </summary>
    Friend Structure typMovimento
        Dim Uid As System.Guid
        Dim campo1 As String
        Dim campo2 As String
        Dim campo3 As String
        Dim campo4 As String
        Dim campo5 As String
        Dim campo6 As String
        Dim campo7 As String
        Dim campo8 As String
        Dim campo9 As String
        Dim campo10 As String
        Dim campo11 As String
        Dim campo12 As String
        Dim campo13 As String
        Dim campo14 As String
        Dim campo15 As String
        Dim campo16 As String
        Dim campo17 As String
        Dim campo18 As String
        Dim campo19 As String
        Dim campo20 As String
        Dim campo21 As String
        Dim campo22 As String
        Dim campo23 As String
        Dim campo24 As String
        Dim campo25 As String
        Dim campo26 As String
        Dim campo27 As String
        Dim campo28 As String
        Dim campo29 As String
        Dim campo30 As String
        Dim campo31 As String
    End Structure

#End Region
    Private LocDtFimPeriodo As String = ""

    ''' <summary>
    ''' Tests the period of row pLinha against rows 1 through the array's upper bound, skipping
    ''' pLinha itself. It stops at the first clash.
    ''' </summary>
    Private Function Verificar_Intervalos_Grid(ByVal pLinha) As String
        Dim locLinha As Short
        ' Dates are formatted as year/month/day so that comparing the formatted values follows
        ' calendar order.
        Dim locDtInicio As Object = VB6Methods.Format6(LocMovimento(CInt(pLinha)).campo8, "yyyy/mm/dd", 0, 0)
        Dim locDtFim As Object = Nothing
        Dim locDtIniCompar As Object = Nothing
        Dim locDtFimCompar As Object = Nothing
        Dim locRetorno As String
        locRetorno = "OK"
        'Se período estiver em branco, assumir o período do tipo de procedimento
        If VB6Methods.IsDate6(LocMovimento(CInt(pLinha)).campo9) Then
            locDtFim = VB6Methods.Format6(LocMovimento(CInt(pLinha)).campo9, "yyyy/mm/dd", 0, 0)
        Else
            ' With no valid end date, the period is just its start day, so only that day is
            ' tested.
            locDtFim = VB6Methods.Format6(LocMovimento(CInt(pLinha)).campo8, "yyyy/mm/dd", 0, 0)
        End If
        For locLinha = 1 To CShort(VB6ArrayMethods.UBound6(LocMovimento, 1))
            If locLinha <> pLinha Then
                ' Rows missing either date are skipped, so they can never block another row.
                If LocMovimento(CInt(locLinha)).campo8 <> "" And LocMovimento(CInt(locLinha)).campo9 <> "" Then
                    locDtIniCompar = VB6Methods.Format6(LocMovimento(CInt(locLinha)).campo8, "yyyy/mm/dd", 0, 0)
                    locDtFimCompar = VB6Methods.Format6(LocMovimento(CInt(locLinha)).campo9, "yyyy/mm/dd", 0, 0)

                    ' Periods that share any boundary day count as overlapping, even when they
                    ' only touch.
                    If locDtInicio = locDtIniCompar Or locDtInicio = locDtFimCompar Or locDtFim = locDtIniCompar Or locDtFim = locDtFimCompar Then 'Se há o mesmo dia de início  
                        locRetorno = "O período deste lançamento já está informado"
                        Exit For
                    Else
                        ' Catches an end date that falls inside the other period. For example,
                        ' days 10 to 20 against days 15 to 25 gives 20 > 15 and 20 <= 25, so the
                        ' row is rejected.
                        If locDtFim > locDtIniCompar And locDtFim <= locDtFimCompar Then
                            locRetorno = "O período deste lançamento já está informado"
                            Exit For
                        Else
                            ' Catches this row covering the other period's end. It ends on or
                            ' after both of the other's dates and starts before the other's end.
                            If locDtFim >= locDtIniCompar And locDtFim >= locDtFimCompar And locDtInicio < locDtFimCompar Then
                                locRetorno = "O período deste lançamento já está informado"
                                Exit For
                            Else
                                ' Catches this row covering the other period's start. It starts on
                                ' or before that start and ends after it.
                                If locDtInicio <= locDtFimCompar And locDtInicio <= locDtIniCompar And locDtIniCompar < locDtFim Then
                                    locRetorno = "O período deste lançamento já está informado"
                                    Exit For
                                End If
                            End If
                        End If
                    End If
                End If
            End If
        Next
        ' Returns "OK" when no row clashes, otherwise the message for the first clash found.
        Verificar_Intervalos_Grid = locRetorno
    End Function


#Region " Eventos "

    Public Sub SelecaoFuncionario_AposSelecaoCompleta(ByVal sender As Object, ByVal e As System.EventArgs) Handles SelecaoFuncionario.AposSelecaoCompleta
        Try
            ' The matricula must be stored before ReabreArquivo and LeFuncionario run, because
            ' both follow the newly selected employee.
            LoccdMatricula = Val(SelecaoFuncionario.Matricula)

            ReabreArquivo()
            LeFuncionario()

            SelecaoFuncionario.MostrarSituacao("", "", 242, 68)
            'Não deixa o usuário alterar o nome do cargo
            If supAmbienteDesktop() Then CObj(LblNaOrgao).FontBold = False
            ' The organ, cargo and salary-range labels stay disabled, so they show the employee's
            ' values but cannot be edited here.
            LblNaOrgao.Enabled = False
            lbldsCargo.Enabled = False
            lbldsFaixaSal.Enabled = False

            'Tratar valor nos movimentos
            If Not optValor.Value Then supVoltaCampo(trgMovimentoFuncao)

        Catch e1 As Exception

            ' Any failure goes to supTrataErro through the Err object, and nothing is rethrown to
            ' the selection control.
            supTrataErro(Err, Nothing)

        End Try
    End Sub

#End Region

    ''' <summary>
    ''' Verifica se a data de admissão do Funcionario esta maior que a data de início do lançamento
    ''' </summary>
    ''' <param name="PDtInicioMovtoContrato">Data de início do lançamento</param>
    ''' <remarks>Não gravar o lançamento mensal para uma data, que o funcionário não está trabalhando</remarks>
    Private Function Verificar_Admissao_Menor_MvtoContrato(ByVal PDtInicioMovtoContrato) As Boolean
        ' Returns True only when a Funcionario row for this matricula and contract exists and its
        ' dtAdmissao is later than the start date. An empty start date, a failed query or a
        ' missing row all give False.
        Dim locRdoVerificar As DAORecordset
        ' Drops the second-to-last character of the matricula text, for example "1234-5" becomes
        ' "12345". This runs before the empty-date check and expects at least two characters.
        Dim locCdMatricula As String = Mid(txtCdMatricula.Text, 1, Len(txtCdMatricula.Text) - 2) & Mid(txtCdMatricula.Text, Len(txtCdMatricula.Text), 1)
        If PDtInicioMovtoContrato = "" Then
            Verificar_Admissao_Menor_MvtoContrato = False
        Else
            Verificar_Admissao_Menor_MvtoContrato = False

            ' Both keys go through Val, so non-numeric text becomes 0 in the query.
            glbSQL = String.Format("SELECT * FROM Funcionario WHERE cdMatricula = {0} AND SqContrato = {1} ", Val(locCdMatricula), Val(mskSqContrato.Text))

            If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SUOpenDynamicSet, glbPlataforma, locRdoVerificar) = 0 Then
                If Not locRdoVerificar.EOF Then
                    ' The start date is rebuilt as day/month/year before CDate converts it.
                    If CDate(VB6Methods.Format6(PDtInicioMovtoContrato, "dd/mm/yyyy", 0, 0)) < locRdoVerificar("dtAdmissao").Value Then
                        Verificar_Admissao_Menor_MvtoContrato = True
                    Else
                        Verificar_Admissao_Menor_MvtoContrato = False
                    End If
                End If
            End If

        End If
    End Function

    Public Sub New(ByVal parForm As SUControls.ISUForm)
        MyBase.New(parForm)
    End Sub

    ''' <summary>
    ''' Returns the cargo's deactivation date read through TrataNulo. A cargo that is never
    ''' deactivated yields 12/31/2999 from the SQL. It returns an empty string when no row exists
    ''' and Nothing when the query fails.
    ''' </summary>
    Public Function LeituraCargoDesativacao(ByVal pCargo As Short) As String
        Dim locRdoCargo As DAORecordset
        ' Coalescing to a far-future date means a cargo without a deactivation date always reads
        ' as still active.
        glbSQL = "SELECT coalesce(dtDesativacao,'12/31/2999') as dtDesativacao FROM Cargo where CdCargo = " & Val(CStr(pCargo))

        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SUOpenDynamicSet, glbPlataforma, locRdoCargo) = 0 Then
            If Not locRdoCargo.EOF Then
                LeituraCargoDesativacao = TrataNulo(locRdoCargo("dtDesativacao").Value, "D")
            Else
                LeituraCargoDesativacao = ""
            End If
            locRdoCargo.Close()
        End If

    End Function

    Private Sub ValidaLinha()
        VB6Methods.MsgBox6("x", MsgBoxStyle.OkOnly, Nothing)
    End Sub

End Class
