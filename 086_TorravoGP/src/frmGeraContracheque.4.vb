' Prepares the employee selection for the active tab, rebuilds two stored procedures on the
' company database that read payroll record lines, and splits an amount written in words into two
' fixed-width lines. cmdSeleciona_Click copies the tab's competence month into
' dadosSelecaoFuncionario before showing the selection form, then copies the possibly changed date
' back afterwards. Cria_Stored_ProcedureFichaCC takes part of its first query from LocSqlCampos
' and chkImprimeFormadoras, so both must be set before it runs. CompletaExtenso works only through
' shared form fields: it reads locVlExtenso and locTamanho and writes locPrimeiroExtenso and
' locSegundoExtenso.
Imports VB = Microsoft.VisualBasic
Imports SUSQL = SULibrary.modSUSQL
Imports SULIB = SULibrary.modSULIB
Imports VBLibrary
Imports SULibrary

Partial Public Class frmGeraContracheque
    Inherits frmBase

#Region "Variaveis locais"

#End Region

    Private Sub cmdSeleciona_Click()

        Try
            ' Tab 0 hides the dismissed-employee choice and the other screens in the selection
            ' form. Tabs 1 to 3 show them. Every tab includes dismissed employees and hides the
            ' from/to date range.
            If picTabs.Tab = 0 Then
                dadosSelecaoFuncionario.inMostraSelecaoDemitidos.Value = "N"
                dadosSelecaoFuncionario.inIncluiDemitidos.Value = "S"
                dadosSelecaoFuncionario.inMostraCedencia.Value = "S"
                dadosSelecaoFuncionario.inMostraFuncao.Value = "S"
                dadosSelecaoFuncionario.inMostraAsOutrasTelas.Value = "N"
                dadosSelecaoFuncionario.inMostraDataDeAte.Value = "N"
                ' The start date is reset only when its month and year differ from the tab's
                ' competence field. It becomes the first day of the typed month, so any selection
                ' made earlier for the same month keeps its date.
                If VB6Methods.Format6(dadosSelecaoFuncionario.dtDe, "mmyyyy", 0, 0) <> mskDataCompetencia(0).Text Then
                    dadosSelecaoFuncionario.dtDe = "01/" & mskDataCompetencia(0).FormattedText
                End If
            End If
            If picTabs.Tab = 1 Then
                dadosSelecaoFuncionario.inMostraSelecaoDemitidos.Value = "S"
                dadosSelecaoFuncionario.inIncluiDemitidos.Value = "S"
                dadosSelecaoFuncionario.inMostraCedencia.Value = "S"
                dadosSelecaoFuncionario.inMostraFuncao.Value = "S"
                dadosSelecaoFuncionario.inMostraAsOutrasTelas.Value = "S"
                dadosSelecaoFuncionario.inMostraDataDeAte.Value = "N"
                If VB6Methods.Format6(dadosSelecaoFuncionario.dtDe, "mmyyyy", 0, 0) <> mskDataCompetencia(1).Text Then
                    dadosSelecaoFuncionario.dtDe = "01/" & mskDataCompetencia(1).FormattedText
                End If
            End If
            If picTabs.Tab = 2 Then
                dadosSelecaoFuncionario.inMostraSelecaoDemitidos.Value = "S"
                dadosSelecaoFuncionario.inIncluiDemitidos.Value = "S"
                dadosSelecaoFuncionario.inMostraCedencia.Value = "S"
                dadosSelecaoFuncionario.inMostraFuncao.Value = "S"
                dadosSelecaoFuncionario.inMostraAsOutrasTelas.Value = "S"
                dadosSelecaoFuncionario.inMostraDataDeAte.Value = "N"
                If VB6Methods.Format6(dadosSelecaoFuncionario.dtDe, "mmyyyy", 0, 0) <> mskDataCompetencia(2).Text Then
                    dadosSelecaoFuncionario.dtDe = "01/" & mskDataCompetencia(2).FormattedText
                End If
            End If
            If picTabs.Tab = 3 Then
                dadosSelecaoFuncionario.inMostraSelecaoDemitidos.Value = "S"
                dadosSelecaoFuncionario.inIncluiDemitidos.Value = "S"
                dadosSelecaoFuncionario.inMostraCedencia.Value = "S"
                dadosSelecaoFuncionario.inMostraFuncao.Value = "S"
                dadosSelecaoFuncionario.inMostraAsOutrasTelas.Value = "S"
                dadosSelecaoFuncionario.inMostraDataDeAte.Value = "N"
                If VB6Methods.Format6(dadosSelecaoFuncionario.dtDe, "mmyyyy", 0, 0) <> mskDataCompetencia(3).Text Then
                    dadosSelecaoFuncionario.dtDe = "01/" & mskDataCompetencia(3).FormattedText
                End If
            End If

            ' The selection form receives the shared dadosSelecaoFuncionario object and may change
            ' dtDe, which the lines after it read back.
            GPForms.frmSeleciona.Show(dadosSelecaoFuncionario)

            ' The Gera button is only enabled here, never disabled, so a zero or negative
            ' locTpCalculo leaves it in its current state.
            If locTpCalculo > 0 Then
                sbbButtonBar.ButtonEnabled("Gera") = True
            End If

            ' The date is written back as mmyyyy so the active tab's competence field shows the
            ' month the selection form ended with.
            If picTabs.Tab = 0 Then
                mskDataCompetencia(0).Text = VB6Methods.Format6(dadosSelecaoFuncionario.dtDe, "mmyyyy", 0, 0)
            End If
            If picTabs.Tab = 1 Then
                mskDataCompetencia(1).Text = VB6Methods.Format6(dadosSelecaoFuncionario.dtDe, "mmyyyy", 0, 0)
            End If
            If picTabs.Tab = 2 Then
                mskDataCompetencia(2).Text = VB6Methods.Format6(dadosSelecaoFuncionario.dtDe, "mmyyyy", 0, 0)
            End If
            If picTabs.Tab = 3 Then
                mskDataCompetencia(3).Text = VB6Methods.Format6(dadosSelecaoFuncionario.dtDe, "mmyyyy", 0, 0)
            End If

        Catch ex As Exception
            ' Any failure in the blocks above is passed to the shared error handler, and the click
            ' then ends without further steps.
            modRotinas.supTrataErro(Err(), Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Each procedure is rebuilt on every call: its sysobjects entry is counted, the procedure is
    ''' dropped if it exists, and it is created again. A failed step returns at once, so when the
    ''' first procedure fails the second is never rebuilt.
    ''' </summary>
    Private Sub Cria_Stored_ProcedureFichaCC()

        'Verifica se a procedure já existe
        glbSQL = "Select count(*) as numero From sysobjects"
        glbSQL = glbSQL & " Where category=0 and name ='sp_LeituraFichaCC'"
        ' This counts existing objects with this name. The result is read from glbSnapShot under
        ' the alias Numero on the next step.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dynaset, glbPlataforma) Then
            Return
        End If

        'Caso exista, apaga 
        If glbSnapShot("Numero").Value > 0 Then

            ' The old procedure is dropped first so that the CREATE below does not fail on a name
            ' that already exists.
            glbSQL = "Drop Procedure sp_LeituraFichaCC"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snapshot, glbPlataforma) Then
                Return
            End If

        End If

        'Cria a stored procedure
        glbSQL = "CREATE PROCEDURE sp_LeituraFichaCC"
        glbSQL = glbSQL & " @parcdMatriculaFunc       INT,"
        glbSQL = glbSQL & " @parsqContratoFunc        SMALLINT,"
        glbSQL = glbSQL & " @parcdMatriculaFich       INT,"
        glbSQL = glbSQL & " @parsqContratoFich        SMALLINT,"
        glbSQL = glbSQL & " @pardtCompetencia         DATETIME,"
        glbSQL = glbSQL & " @partpCalculo             SMALLINT,"
        glbSQL = glbSQL & " @parsqHabilitacao         SMALLINT,"
        glbSQL = glbSQL & " @parcdOrganograma         SMALLINT"

        glbSQL = glbSQL & " AS "
        ' The text is placed right after AS. It must therefore hold the SELECT keyword and its
        ' leading columns, ending so that the column names added next continue the same list.
        glbSQL = glbSQL & LocSqlCampos
        glbSQL = glbSQL & " Funcionario.cdEstruturaSalarial, "
        glbSQL = glbSQL & " Funcionario.cdGrupoFaixaSalarial, "
        glbSQL = glbSQL & " Funcionario.nrSequenciaFaixa, "
        glbSQL = glbSQL & " Pessoa.cdPais, Pessoa.cdUf, Pessoa.cdMunicipio,"
        glbSQL = glbSQL & " FichaFinanceira.dtCompetencia,"
        glbSQL = glbSQL & " FichaFinanceira.tpCalculo,"
        glbSQL = glbSQL & " FichaFinanceira.sqHabilitacao,"
        glbSQL = glbSQL & " FichaFinanceira.cdVerba,"
        glbSQL = glbSQL & " FichaFinanceira.inRetificacao,"
        glbSQL = glbSQL & " FichaFinanceira.dtPagamento, FichaFinanceira.vlMensal,"
        glbSQL = glbSQL & " FichaFinanceira.qtMensal, FichaFinanceira.vlBaseCalculo, FichaFinanceira.vlComplemento,"
        glbSQL = glbSQL & " Verba.dsAbreviada,Verba.dsVerba, Verba.tpCategoria, Lotacao.cdLotacao, "
        glbSQL = glbSQL & " Filial.cdLogradouro as LogradouroFilial, Filial.nrSegmento as SegmentoFilial, "
        glbSQL = glbSQL & " Filial.nrInscricao, Filial.nmFilial, Filial.nrEndereco as nrEnderecoFilial, "
        glbSQL = glbSQL & " Filial.cdMunicipio as cdCidadeFilial"
        glbSQL = glbSQL & " FROM Funcionario, FichaFinanceira, Verba, Pessoa, "
        glbSQL = glbSQL & " Filial, Lotacao, LocalContabil "
        glbSQL = glbSQL & " WHERE (Funcionario.cdMatricula = @parcdMatriculaFunc"
        glbSQL = glbSQL & " AND  Funcionario.sqContrato = @parsqContratoFunc)"
        glbSQL = glbSQL & " AND (FichaFinanceira.cdMatricula = @parcdMatriculaFich"
        glbSQL = glbSQL & " AND FichaFinanceira.SqContrato = @parsqContratoFich"
        glbSQL = glbSQL & " AND FichaFinanceira.dtCompetencia = @pardtCompetencia"
        glbSQL = glbSQL & " AND FichaFinanceira.tpCalculo = @partpCalculo"
        glbSQL = glbSQL & " AND FichaFinanceira.sqHabilitacao = @parsqHabilitacao"
        ' Only record lines whose retification flag sorts at or above 'A' are read.
        glbSQL = glbSQL & " AND FichaFinanceira.inRetificacao >= 'A')"
        glbSQL = glbSQL & " AND ((Verba.CdVerba = FichaFinanceira.cdVerba) "
        ' Verbas of category P, V or D are included. When the checkbox is ticked, verbas linked to
        ' process type 3 are also included through the OR added below.
        glbSQL = glbSQL & " AND (Verba.tpCategoria = 'P' or Verba.tpCategoria = 'V' or Verba.tpCategoria = 'D'"
        If chkImprimeFormadoras.Value = 1 Then
            glbSQL = glbSQL & "  OR Verba.cdVerba in(Select cdVerba from VerbaTipoProcesso"
            glbSQL = glbSQL & "      where cdTipoProcesso = 3)"
        End If
        ' These parentheses close both the category group and the verba join opened above. They
        ' must be appended whether or not the OR clause was added.
        glbSQL = glbSQL & " ))"
        glbSQL = glbSQL & " AND (Pessoa.CdPessoa = Funcionario.CdPessoa) "
        glbSQL = glbSQL & " AND (Filial.CdFilial = Funcionario.CdFilial) "
        ' Lotacao is matched on the organogram passed as a parameter as well as on the employee's
        ' local, so one row per record line is expected.
        glbSQL = glbSQL & " AND (Lotacao.cdOrganograma = @parcdOrganograma"
        glbSQL = glbSQL & " AND Lotacao.CdLocal = Funcionario.CdLocal"
        glbSQL = glbSQL & " AND LocalContabil.cdLocalContabil = lotacao.cdLocalContabil)"
        ' Lines with a zero or negative monthly value are left out of the result.
        glbSQL = glbSQL & " AND vlMensal > 0"
        ' Lines are sorted by category sequence, then verba, then retification, so lines of the
        ' same category come out together.
        glbSQL = glbSQL & " ORDER BY "
        glbSQL = glbSQL & " Verba.sqCategoria,  "
        glbSQL = glbSQL & " FichaFinanceira.cdVerba, "
        glbSQL = glbSQL & " FichaFinanceira.inRetificacao "

        ' When the creation fails, the method returns here and sp_BuscaValorFichaCC keeps whatever
        ' state it already had.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snapshot, glbPlataforma) Then
            Return
        End If


        'Verifica se a procedure já existe
        glbSQL = "Select count(*) as numero From sysobjects"
        ' The same check-drop-create order as above is repeated for the second procedure.
        glbSQL = glbSQL & " Where category=0 and name ='sp_BuscaValorFichaCC'"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dynaset, glbPlataforma) Then
            Return
        End If

        'Caso exista, apaga 
        If glbSnapShot("Numero").Value > 0 Then

            glbSQL = "Drop Procedure sp_BuscaValorFichaCC"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snapshot, glbPlataforma) Then
                Return
            End If

        End If

        'Cria a stored procedure
        glbSQL = "CREATE PROCEDURE sp_BuscaValorFichaCC"
        glbSQL = glbSQL & " @parcdMatricula    INT,"
        glbSQL = glbSQL & " @parsqContrato     SMALLINT,"
        glbSQL = glbSQL & " @pardtCompetencia  DATETIME,"
        glbSQL = glbSQL & " @partpCalculo      SMALLINT,"
        glbSQL = glbSQL & " @parsqHabilitacao  SMALLINT "
        glbSQL = glbSQL & " AS"
        glbSQL = glbSQL & "    SELECT cdVerba, vlBaseCalculo, vlIntegral, vlMensal, qtIntegral, qtMensal"
        glbSQL = glbSQL & "       FROM FichaFinanceira"
        glbSQL = glbSQL & "       WHERE cdMatricula = @parcdMatricula"
        glbSQL = glbSQL & "       AND sqContrato = @parsqContrato"
        glbSQL = glbSQL & "       AND dtCompetencia = @pardtCompetencia"
        glbSQL = glbSQL & "       AND (tpCalculo = @partpCalculo and sqHabilitacao = @parsqHabilitacao)"
        ' The second procedure returns values for these two verba codes only, for one employee
        ' contract, month and calculation.
        glbSQL = glbSQL & "       AND cdVerba in(1155,1157)"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snapshot, glbPlataforma) Then
            Return
        End If

    End Sub

    ''' <summary>
    ''' Splits locVlExtenso into two lines of exactly locTamanho characters each, filled out with
    ''' asterisks. For example, with a width of 10, "duzentos reais" gives "duzentos *" and, when
    ''' locSegundoExtenso starts empty, "reais*****".
    ''' </summary>
    Private Sub CompletaExtenso()

        locCalculo = VB6Methods.Len6(locVlExtenso)
        ' The text is split only when it is longer than one line. Otherwise the first line is the
        ' whole text padded with asterisks and the second line is all asterisks.
        If locCalculo > locTamanho Then
            locExtenso = VB.Mid$(locVlExtenso, 1, locTamanho)
            locCalculo = 0
            ' Counts the characters from the cut point back to the nearest space, so the split
            ' happens at a word boundary. If the cut already falls on a space, the count stays 0.
            ' If there is no space at all, the count equals locTamanho and the first line becomes
            ' all asterisks.
            For locI = VB6Methods.Len6(locExtenso) To 1 Step -1
                If VB.Mid$(locExtenso, locI, 1) = " " Then
                    Exit For
                End If
                locCalculo += 1
            Next
            ' locI is the length of the first line, trailing space included. In the example, 10 -
            ' 1 = 9, which gives "duzentos ".
            locI = locTamanho - locCalculo
            locPrimeiroExtenso = VB.Mid$(locVlExtenso, 1, locI)
            locPrimeiroExtenso += VB6Methods.String6(locTamanho - VB6Methods.Len6(locPrimeiroExtenso), "*")
            locI += 1
            locCalculo = VB6Methods.Len6(locVlExtenso)
            ' The rest of the text, from the character after the cut, is appended to
            ' locSegundoExtenso. The length passed is the full text length, which reaches past the
            ' end and so takes everything that remains.
            locSegundoExtenso &= VB.Mid$(locVlExtenso, locI, locCalculo)
            locSegundoExtenso += VB6Methods.String6(locTamanho - VB6Methods.Len6(locSegundoExtenso), "*")
        Else
            locPrimeiroExtenso = locVlExtenso
            locPrimeiroExtenso += VB6Methods.String6(locTamanho - VB6Methods.Len6(locPrimeiroExtenso), "*")
            locSegundoExtenso = VB6Methods.String6(locTamanho, "*")
        End If

    End Sub

End Class
