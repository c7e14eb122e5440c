' Part of the financial record form: it fills the process-type combo, prepares the form on its
' first paint, cleans up on unload, and prints the employee header block of a 132-column report.
' On the first paint, `_chamadoPeloCalculo` and `_tipoCalculo` decide between two paths. One finds
' an employee for the current calculation and loads that record with the employee fields locked.
' The other clears the form. `locPrimeiraVez` makes that setup run only once. Much of the state is
' shared through `glb` globals, including `glbSQL`, which the print routine also reads back as a
' section selector.
Imports GP.DAO
Imports GP.Dominio.DataModels
Imports SULibrary
Imports VBLibrary

Partial Public Class frmFichaFinanceira
    Inherits frmBase

    #Region "Variaveis Locais"
    #End Region


    ''' <summary>
    ''' The list is cleared first, so the two fixed entries sit at indexes 0 and 1 ("Nenhuma" maps
    ''' to -1, "Todas" to 0). Each process type is added after them with its code as ItemData; code
    ''' 3 with description "X" shows as "03 - X".
    ''' </summary>
    Private Sub CarregaTipoProcesso()
        Me.cboTipoProcesso.Clear()
        Me.cboTipoProcesso.AddItem("Nenhuma", -1)
        Me.cboTipoProcesso.ItemData(0) = -1

        Me.cboTipoProcesso.AddItem("Todas", -1)
        Me.cboTipoProcesso.ItemData(1) = 0

        Dim dao As New TipoProcessoDAO

        Dim tipos As IEnumerable(Of TipoProcessoModel) = TipoProcessoDAO.Obter()

        For Each tipo As TipoProcessoModel In tipos

            Me.cboTipoProcesso.AddItem($"{Format$(tipo.cdTipoProcesso, "00")} - {tipo.dsTipoProcesso}", -1)
            ' ListCount - 1 is the index of the item just added, which ties each code to its own
            ' row.
            Me.cboTipoProcesso.ItemData(Me.cboTipoProcesso.ListCount - 1) = tipo.cdTipoProcesso

        Next

    End Sub

    Private Sub Form_Paint() Handles Me.Paint
        Dim AdoSituacao As DAORecordset
        Try

            ' The value -1 means setup has not run yet. It is set to 0 before any work, so later
            ' repaints skip this block even if loading fails or exits early.
            If locPrimeiraVez = -1 Then

                locPrimeiraVez = 0
                subCarregaInfFuncionario()

                ' This applies only when the form was opened from a calculation other than Ferias,
                ' Rescisao or RescisaoComplementar. A saved inTodasMatriculas value of "S" for
                ' this user and type turns the flag off, so the form opens blank. If no row is
                ' found, the flag stays as it was.
                If _chamadoPeloCalculo AndAlso Not _tipoCalculo = Enums.TipoCalculo.Ferias And Not _tipoCalculo = Enums.TipoCalculo.Rescisao And Not _tipoCalculo = Enums.TipoCalculo.RescisaoComplementar Then

                    glbSQL = "select inTodasMatriculas from ConsultaFichaFinanceira"
                    glbSQL = glbSQL & " where cdUsuario = " & glbCdUsuario
                    glbSQL = glbSQL & " AND tpCalculo = " & _tipoCalculo

                    ' On a failed query the sub exits, and because `locPrimeiraVez` is already 0,
                    ' the load is not retried.
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trSnapShot, glbPlataforma, AdoSituacao) Then
                        Exit Sub
                    End If

                    If Not AdoSituacao.EOF Then
                        _chamadoPeloCalculo = AdoSituacao("inTodasMatriculas").Value <> "S"
                    End If

                    AdoSituacao.Close()

                End If

                ' The query looks for employees of this user and calculation type that have verba
                ' 1013 with sqHabilitacao > 0 in the month of dtAte. Results are ordered by name.
                If _chamadoPeloCalculo Then
                    glbSQL = "select ConsultaFichaFinanceira.*,Pessoa.cdPessoa,Pessoa.nmFuncionario from ConsultaFichaFinanceira,Funcionario,Pessoa, FichaFinanceira"
                    glbSQL = glbSQL & " WHERE ConsultaFichaFinanceira.cdMatricula = Funcionario.cdMatricula"
                    glbSQL = glbSQL & " AND ConsultaFichaFinanceira.sqContrato = Funcionario.sqContrato"
                    glbSQL = glbSQL & " AND FichaFinanceira.cdMatricula = Funcionario.cdMatricula"
                    glbSQL = glbSQL & " AND FichaFinanceira.sqContrato = Funcionario.sqContrato"
                    ' The competence is the first day of dtAte's month: dtAte is reduced to
                    ' mm/yyyy, prefixed with "01/", and then written as mm/dd/yyyy between #
                    ' delimiters.
                    glbSQL = glbSQL & " AND FichaFinanceira.dtCompetencia =#" & VB6Methods.Format6(("01/" & VB6Methods.Format6(_dadosSelecaoFuncionario.dtAte, "mm/yyyy", 0, 0)), "mm/dd/yyyy", 0, 0) & "#"
                    glbSQL = glbSQL & " AND FichaFinanceira.tpCalculo = " & _tipoCalculo
                    glbSQL = glbSQL & " AND FichaFinanceira.sqHabilitacao > 0 "
                    glbSQL = glbSQL & " AND FichaFinanceira.cdVerba = 1013 "
                    glbSQL = glbSQL & " And Pessoa.cdPessoa = Funcionario.cdPessoa"
                    glbSQL = glbSQL & " And cdUsuario = " & glbCdUsuario
                    glbSQL = glbSQL & " And ConsultaFichaFinanceira.tpCalculo = " & _tipoCalculo
                    glbSQL = glbSQL & " ORDER BY Pessoa.nmFuncionario"

                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trSnapShot, glbPlataforma, AdoSituacao) Then
                        Exit Sub
                    End If

                    ' Only the first row, alphabetically, is used. It fills the screen fields and
                    ' the global matricula, contract and person values before the records are
                    ' loaded.
                    If Not AdoSituacao.EOF Then
                        txtCdMatricula.Text = VB6Methods.Format6(AdoSituacao("cdMatricula").Value, "######-#", 0, 0)
                        mskSqContrato.Text = AdoSituacao("sqContrato").Value
                        SelecaoFuncionario.CarregarPessoa(AdoSituacao("cdPessoa").Value)
                        locCdMatricula = AdoSituacao("cdMatricula").Value
                        glbCdMatricula = AdoSituacao("cdMatricula").Value
                        glbSqContrato = AdoSituacao("sqContrato").Value
                        glbCdPessoa = AdoSituacao("cdPessoa").Value
                        mskDtFicha.Text = VB6Methods.Format6(_dadosSelecaoFuncionario.dtAte, "mmyyyy", 0, 0)

                        CarregarFichasFinanceiras()
                    End If

                    AdoSituacao.Close()

                    ' These controls are disabled whether or not a row was found, which keeps the
                    ' form on the calculation's employee and month.
                    txtNmFuncionario.Enabled = False
                    txtCdMatricula.Enabled = False
                    mskSqContrato.Enabled = False
                    Me.cmdProximoMesFicha.Enabled = False
                    Me.cmdMesFichaAnterior.Enabled = False
                Else

                    supLimpaForm(Me)

                    Limpa_form()

                End If

            End If

        Catch ex As Exception
            ' Any exception is passed to the shared error handler together with Err.
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub Form_Unload(ByRef Cancel As Short) Handles Me.Unload

        ' Errors are ignored, so a failed drop does not stop the later cleanup steps.
        On Error Resume Next

        glbSQL = "Drop Table " & locTabelaWork

        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trExecute, glbPlataforma) Then
        End If

        ' The module marker is reset and the employee selection is finalized even if the drop
        ' failed.
        glbFichaFinanceirainModulo = ""

        SelecaoFuncionario.Finalize()

    End Sub

    ''' <summary>
    ''' Each field is placed into a 132-space line by supMontaLinha using a width and a start
    ''' column. For example, the name occupies 56 columns from column 1, matricula/contract starts
    ''' at column 57, CPF at 79, admission at 99 and termination at 116.
    ''' </summary>
    Private Sub ImprimeDadosEmpregado()

        Dim locNmMascara As String

        locLinha = Space(132)

        supImprimeLinha(VB6Methods.String6(132, "-"), "")

        supMontaLinha(locLinha, locArrayHeader(8).MovContratoDSC, 80, "E", 1)

        supImprimeLinha(locLinha, "<N>")

        locLinha = Space(132)
        supMontaLinha(locLinha, "Nome: " & txtNmFuncionario.Text, 56, "E", 1)
        supMontaLinha(locLinha, "Matr/Contr:" & VB6Methods.Format6(locCdMatricula, "@@@@@@-@", 0, 0) & "/" & mskSqContrato.Text, 21, "E", 57)
        supMontaLinha(locLinha, "CPF: " & locArrayHeader(1).Valor, 19, "E", 79)
        supMontaLinha(locLinha, "Adm.: " & locArrayHeader(2).Valor, 20, "E", 99)
        supMontaLinha(locLinha, "Resc.: " & locArrayHeader(3).Valor, 17, "E", 116)

        supImprimeLinha(locLinha, "")

        locLinha = Space(132)
        ' The salary band label comes from header entries 18–20. Its first returned value becomes
        ' glbParametro, which looks up the structure's mask; the next values are formatted with
        ' that mask and joined with "-".
        glbItemSelect = ProcuraSalarioFaixa(locArrayHeader(18).MovContrato, locArrayHeader(19).MovContrato, locArrayHeader(20).MovContrato, "")
        glbParametro = supRetiraRetorno()

        locNmMascara = supEditaMascara(supRetiraRetorno(), BuscaDescricao("SalarioEstrutura", glbParametro, "cdEstruturaSalarial", "dsMascara", "")) & "-"
        locNmMascara = locNmMascara & supRetiraRetorno()

        ' The job title is cut to 33 characters within a 40-wide field, and the band to 35
        ' characters within 42 columns starting at 89.
        supMontaLinha(locLinha, "Cargo: " & Mid$(locArrayHeader(11).MovContratoDSC, 1, 33), 40, "E", 1)

        supMontaLinha(locLinha, "Faixa: " & Mid$(locNmMascara, 1, 35), 42, "E", 89)

        supImprimeLinha(locLinha, "")

        supMontaLinha(locLinha, "Valor do Salário: " & locArrayHeader(16).Valor, 30, "E", 1)

        supMontaLinha(locLinha, "Vínculo na Empresa: " & locArrayHeader(5).Valor, 50, "E", 32)

        supImprimeLinha(locLinha, "")

        ' The bank, branch and account line uses header entries 31 to 34 in a single 85-column
        ' field.
        supMontaLinha(locLinha, "Banco/Agência/Conta Corrente: " & locArrayHeader(31).Valor & "-" & locArrayHeader(31).Descricao & " / " & locArrayHeader(32).Valor & "-" & locArrayHeader(32).Descricao & " / " & locArrayHeader(33).Valor & "-" & locArrayHeader(34).Valor, 85, "E", 1)

        supImprimeLinha(locLinha, "")

        supImprimeLinha(locLinha, "")

        supImprimeLinha(VB6Methods.String6(132, "-"), "")


        ' The value now in glbSQL selects the section heading. "1" prints a two-column
        ' Proventos/Descontos header, with 24+17+24 = 65 columns per side. "2" and "3" print a
        ' single 132-wide banner (57+17+58 and 56+19+57). Any other value prints no section
        ' header.
        If glbSQL = "1" Then
            locLinha = Space(132)

            supMontaLinha(locLinha, VB6Methods.String6(24, "_") & "P R O V E N T O S" & VB6Methods.String6(24, "_"), 65, "E", 1)
            supMontaLinha(locLinha, VB6Methods.String6(24, "_") & "D E S C O N T O S" & VB6Methods.String6(24, "_"), 65, "E", 68)
            supImprimeLinha(locLinha, "<N>")

            locLinha = Space(132)
            supMontaLinha(locLinha, "CÓD RET. DESCRIÇÃO                     COMPLEMENTO          VALOR", 65, "E", 1)
            supMontaLinha(locLinha, "CÓD RET. DESCRIÇÃO                     COMPLEMENTO          VALOR", 65, "E", 68)
            supImprimeLinha(locLinha, "")
        End If

        If glbSQL = "2" Then
            supImprimeLinha(VB6Methods.String6(57, "_") & "V A N T A G E N S" & VB6Methods.String6(58, "_"), "<N>")

            locLinha = Space(132)
            supMontaLinha(locLinha, "CÓD RET. DESCRIÇÃO                     COMPLEMENTO          VALOR", 65, "E", 1)
            supMontaLinha(locLinha, "CÓD RET. DESCRIÇÃO                     COMPLEMENTO          VALOR", 65, "E", 68)
            supImprimeLinha(locLinha, "")
        End If

        If glbSQL = "3" Then
            supImprimeLinha(VB6Methods.String6(56, "_") & "F O R M A D O R A S" & VB6Methods.String6(57, "_"), "<N>")

            locLinha = Space(132)
            supMontaLinha(locLinha, "CÓD RET. DESCRIÇÃO                     COMPLEMENTO          VALOR", 65, "E", 1)
            supMontaLinha(locLinha, "CÓD RET. DESCRIÇÃO                     COMPLEMENTO          VALOR", 65, "E", 68)
            supImprimeLinha(locLinha, "")
        End If
    End Sub

End Class
