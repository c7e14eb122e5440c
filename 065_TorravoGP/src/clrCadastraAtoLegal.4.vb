' Lookup handlers for a legal act registration form. Each handler loads the shared global lookup
' settings (connection, title, table, field list, column headers, column widths, return fields and
' SQL), then calls supConsultaTabela. It reads the user's choice back from glbItemSelect, copies
' it into form controls, and clears glbItemSelect. The movement type and movement queries are
' narrowed by the form's mode flags (glfInAdmissao, glfInRescisao, glfInMolestia,
' glfInLicencaPremio, and glfInProcesso "TB"). Two private helpers run an UPDATE and a DELETE
' keyed by a movement id through supCreateRecordset.
Option Explicit On
Imports GP.Calculo
Imports GP.DAO
Imports SULibrary
Imports VBLibrary

Partial Public Class clrCadastraAtoLegal
    Inherits SULibrary.SUControlador


    ''' <summary>
    ''' Opens the movement type lookup. The codes offered depend on the form's mode, and the
    ''' description is filled from AtoTipoMovimento once a code is chosen.
    ''' </summary>
    Public Sub mskcdTipoMovimentoAto_ButtonClick()

        Try
            glbNomeDatabase = ""
            glbConnect = glbDatabaseEmpresaODBC.Connect
            glbTituloConsulta = "Tipo de Movimento "
            glbNomeTabela = "AtoTipoMovimento"
            glbCampo = "@[cdTipoMovimentoAto][dsTipoMovimentoAto]"
            glbNomeColunas = "[Código][Descrição]"
            glbRetorno = "CdTipoMovimentoAto"
            glbSQL = "Select * from AtoTipoMovimento "
            ' Only the first true branch applies, so admission wins over termination, illness,
            ' "TB" and premium leave. For example, admission mode shows codes 1 and 16, and "TB"
            ' with table "10" shows only 100. A "TB" table code of 5 to 9 or above 11 falls
            ' through to the premium leave test or to no filter at all.
            If glfInAdmissao Then
                glbSQL = glbSQL & " where cdTipoMovimentoAto in(1,16)"
            ElseIf glfInRescisao Then
                glbSQL = glbSQL & " where cdTipoMovimentoAto in(2,17)"
            ElseIf glfInMolestia Then
                glbSQL = glbSQL & " where cdTipoMovimentoAto = 23"
            ElseIf glfInProcesso = "TB" And Val(Me.mskcdTabela.Text) < 5 Then
                glbSQL = glbSQL & " where cdTipoMovimentoAto in(3,7,21)"
            ElseIf glfInProcesso = "TB" And Me.mskcdTabela.Text = "10" Then
                glbSQL = glbSQL & " where cdTipoMovimentoAto in(100)"
            ElseIf glfInProcesso = "TB" And Me.mskcdTabela.Text = "11" Then
                glbSQL = glbSQL & " where cdTipoMovimentoAto in(22)"
            ElseIf glfInLicencaPremio Then
                glbSQL = glbSQL & " where cdTipoMovimentoAto in(26,27,28,29,30,31)"
            End If
            ' The ORDER BY is appended after the optional WHERE, so any filter added above must
            ' come before it.
            glbSQL = glbSQL & " order by cdTipoMovimentoAto"
            supConsultaTabela("", Nothing)

            glbParametro = "0"
            glbParametro1 = "0"
            VB6Methods.DoEvents6()
            ' An empty glbItemSelect means nothing was chosen, so the field keeps its value and
            ' only gets focus back.
            If glbItemSelect <> "" Then
                ' Val keeps the leading number of the returned text, e.g. "16" becomes 16. That
                ' code is then used to read dsTipoMovimentoAto.
                Me.mskcdTipoMovimentoAto.Text = Val(glbItemSelect)
                Me.txtdsTipoAtoLegal.Text = Trim(BuscaDescricao("AtoTipoMovimento", Me.mskcdTipoMovimentoAto.Text, "CdTipoMovimentoAto", "dsTipoMovimentoAto", ""))
                ' Cleared so the next lookup's "<> """ test does not see this stale selection.
                glbItemSelect = VB6VariantMethods.Null6
                supVoltaCampo(mskcdTipoMovimentoAto)
                ' After a selection, TAB moves focus past the field just filled.
                SendKeys("{TAB}", False)
            Else
                supVoltaCampo(mskcdTipoMovimentoAto)
            End If
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Opens the legal document type lookup, sorted by description. The WHERE on the description
    ''' applies only when glbNmModulo is not "SIPREV".
    ''' </summary>
    Public Sub mskcdTipoDoctoLegal_ButtonClick()

        Try
            glbNomeDatabase = ""
            glbConnect = glbDatabaseEmpresaODBC.Connect
            glbTituloConsulta = "Tipo Documento Legal "
            glbNomeTabela = "TipoDocumentoLegal"
            glbCampo = "[cdTipoDocumentoLegal][DsTipoDocumentoLegal]"
            glbNomeColunas = "[Código] [Descrição]"
            glbRetorno = "cdTipoDocumentoLegal"

            If glbNmModulo = "SIPREV" Then
                'as informações da legislação estavam sendo inseridas na tabela errada
                glbSQL = "Select * from TipoDocumentoLegal order by DsTipoDocumentoLegal"
            Else
                glbSQL = "Select * from TipoDocumentoLegal where  dsTipoDocumentoLegal not like '%SIPREV%' or dsTipoDocumentoLegal not like '%siprev%' or dsTipoDocumentoLegal not like '%Siprev%'  " &
                            " order by DsTipoDocumentoLegal"
            End If

            supConsultaTabela("", Nothing)

            If glbItemSelect <> "" Then

                ' The returned code is copied as is, without Val, unlike the movement type
                ' handler.
                Me.mskcdTipoDoctoLegal.Text = glbItemSelect
                glbItemSelect = VB6VariantMethods.Null6
                supVoltaCampo(mskcdTipoDoctoLegal)
                SendKeys("{TAB}", False)
            Else
                supVoltaCampo(mskcdTipoDoctoLegal)
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Opens the effectiveness type lookup over codes above 0. It fills the code, its description
    ''' and, for a new record, the INSS check box.
    ''' </summary>
    Public Sub mskcdTipoEfetividade_ButtonClick()

        Try
            VB6Methods.DoEvents6()
            glbNomeDatabase = ""
            glbConnect = glbDatabaseEmpresaODBC.Connect
            glbTituloConsulta = "Tipo Efetividade"
            glbNomeTabela = "TipoEfetividade"
            glbCampo = "@[cdTipoEfetividade][SgTipoEfetividade][DsTipoEfetividade]"
            glbNomeColunas = "[Código] [Sigla][Descrição]"
            glbTamanhoColunas = "8 8 40"
            glbRetorno = "cdTipoEfetividade"
            glbSQL = "Select * from TipoEfetividade where cdTipoEfetividade > 0 order by cdTipoEfetividade"
            supConsultaTabela("", Nothing)

            If glbItemSelect <> "" Then
                Me.mskcdTipoEfetividade.Text = (glbItemSelect)
                ' The description is built from two reads of the same row: the upper-cased sigla,
                ' " / ", then the description. For example, sigla "ab" with description "Xyz"
                ' gives "AB / Xyz".
                Me.mskcdTipoEfetividade.Description = (UCase(BuscaDescricao("TipoEfetividade", Me.mskcdTipoEfetividade.Text, "CdTipoEfetividade", "sgTipoEfetividade", "")) & " / " & BuscaDescricao("TipoEfetividade", Me.mskcdTipoEfetividade.Text, "CdTipoEfetividade", "DsTipoEfetividade", ""))

                'Exibir o valor atual de 'apuração do INSS' e do documento legal, caso já tenha sido cadastrado para a usuária selecionar a opção se deseja ou não alterá-la.
                If glfExiste = 0 Then
                    'Apuração do INSS conforme o parâmetro "apuração do INSS" do tipo de efetividade
                    Me.chkPadraoINSS.Value = CInt(BuscaDescricao("TipoEfetividade", Me.mskcdTipoEfetividade.Text, "CdTipoEfetividade", "inApuracaoINSS", ""))
                End If

                ' The INSS check box above is set from inApuracaoINSS only when glfExiste is 0, so
                ' an existing record keeps its value. A value that CInt cannot convert throws, and
                ' the Catch runs instead of this clearing.
                glbItemSelect = VB6VariantMethods.Null6
                supVoltaCampo(Me.mskcdTipoEfetividade)
                SendKeys("{TAB}", False)
            Else
                supVoltaCampo(Me.mskcdTipoEfetividade)
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub
    ''' <summary>
    ''' Looks up movements already registered and loads the chosen one into the form. The button is
    ''' disabled until the lookup returns so it cannot be pressed again meanwhile.
    ''' </summary>
    Public Sub cmdConsultaTipoMovEspec_Click()
        Try
            cmdConsultaTipoMovEspec.Enabled = False
            VB6Methods.DoEvents6()
            glbNomeDatabase = ""
            glbConnect = glbDatabaseEmpresaODBC.Connect
            If glfInProcesso = "TB" Then
                glbTituloConsulta = "Ato Legal Tabela"
                glbNomeTabela = "MovimentoAtoLegalTabela"
                glbCampo = "[cdTipoMovimentoAto][DsTipoMovimentoAto][cdTipoDocumentoLegal][dsTipoDocumentoLegal][DtInicioValidade][DtAnoDocumentoLegal][NrDocumentoLegal]"
                glbNomeColunas = "[Tipo] [Ato] [Tipo] [Docto] [Data Movto] [Ano] [Número]"
                glbTamanhoColunas = "5 20 5 20 12 5 15"
                glbRetorno = "cdTipoMovimentoAto DtInicioValidade cdTipoDocumentoLegal sqMovimento DtAnoDocumentoLegal NrDocumentoLegal"
                glbSQL = "Select MovimentoAtoLegalTabela.*, "
                glbSQL = glbSQL & " (Select DsTipoMovimentoAto from AtoTipoMovimento "
                glbSQL = glbSQL & "  where AtoTipoMovimento.CdTipoMovimentoAto = MovimentoAtoLegalTabela.CdTipoMovimentoAto) as DsTipoMovimentoAto,"
                glbSQL = glbSQL & " (Select dsTipoDocumentoLegal from TipoDocumentoLegal"
                glbSQL = glbSQL & "  where   TipoDocumentoLegal.CdTipoDocumentoLegal = MovimentoAtoLegalTabela.CdTipoDocumentoLegal) as dsTipoDocumentoLegal "
                glbSQL = glbSQL & "  from MovimentoAtoLegalTabela"
                ' The key is wrapped in double quotes with any inner quote doubled. For example,
                ' ab"c becomes "ab""c".
                glbSQL = glbSQL & " where cdChave =" & Chr(34) & Replace(glbChaveAtoL, Chr(34), Chr(34) & Chr(34)) & Chr(34)
                ' GlbCdMatriculaAtoL is concatenated unquoted, so it must hold numeric text for
                ' the SQL to parse.
                glbSQL = glbSQL & " and   cdTabela =" & GlbCdMatriculaAtoL
            Else

                glbTituloConsulta = "Movimento Ato Legal"
                glbNomeTabela = "MovimentoAtoLegal"
                glbCampo = "[cdTipoMovimentoAto] [DsTipoMovimentoAto] [cdAtoPessoal] [cdTipoDocumentoLegal] [dsTipoDocumentoLegal] [DtInicioValidade] [DtAnoDocumentoLegal] [NrDocumentoLegal] [sqMovimento]"
                glbNomeColunas = "[Tipo] [Movimento Ato] [Tipo do Ato] [Tipo] [Docto] [Data Movto] [Ano] [Número] [Sequência]"
                glbTamanhoColunas = "5 20 10 5 20 12 5 15 10"
                glbRetorno = "cdTipoMovimentoAto DtInicioValidade cdTipoDocumentoLegal sqMovimento DtAnoDocumentoLegal NrDocumentoLegal"
                ' Joins movements of this matricula and contract to their type and document
                ' descriptions. The EXISTS subquery below is left open and closed by whichever
                ' branch runs.
                glbSQL = "SELECT MAL.cdTipoMovimentoAto as cdTipoMovimentoAto, "
                glbSQL = glbSQL & " MAL.cdAtoPessoal as cdAtoPessoal, "
                glbSQL = glbSQL & " MAL.cdTipoDocumentoLegal as cdTipoDocumentoLegal, "
                glbSQL = glbSQL & " MAL.dtInicioValidade as dtInicioValidade,"
                glbSQL = glbSQL & " MAL.dtAnoDocumentoLegal as dtAnoDocumentoLegal , "
                glbSQL = glbSQL & " MAL.nrDocumentoLegal as nrDocumentoLegal, "
                glbSQL = glbSQL & " MAL.SqMovimento as SqMovimento,"
                glbSQL = glbSQL & " AtoTipoMovimento.DsTipoMovimentoAto as DsTipoMovimentoAto,"
                glbSQL = glbSQL & " TipoDocumentoLegal.dsTipoDocumentoLegal as dsTipoDocumentoLegal "
                glbSQL = glbSQL & " FROM   MovimentoAtoLegal MAL, AtoTipoMovimento, TipoDocumentoLegal"
                glbSQL = glbSQL & " Where cdMatricula =" & GlbCdMatriculaAtoL
                glbSQL = glbSQL & " AND sqContrato =" & GlbSqContratoAtoL
                glbSQL = glbSQL & " and AtoTipoMovimento.CdTipoMovimentoAto = MAL.CdTipoMovimentoAto"
                glbSQL = glbSQL & " and TipoDocumentoLegal.CdTipoDocumentoLegal = MAL.CdTipoDocumentoLegal"
                glbSQL = glbSQL & " AND EXISTS (SELECT CdTipoMovimentoAto"
                glbSQL = glbSQL & " From AtoTipoMovimento"
                glbSQL = glbSQL & " WHERE  AtoTipoMovimento.CdTipoMovimentoAto = MAL.CdTipoMovimentoAto"
                ' Here premium leave is tested before "TB", and "TB" allows only 3 and 7. The
                ' movement type lookup instead checks "TB" first and also allows 21.
                If glfInAdmissao Then
                    glbSQL = glbSQL & " and AtoTipoMovimento.cdTipoMovimentoAto in(1,16))"
                ElseIf glfInRescisao Then
                    glbSQL = glbSQL & " and AtoTipoMovimento.cdTipoMovimentoAto in(2,17))"
                ElseIf glfInMolestia Then
                    glbSQL = glbSQL & " and AtoTipoMovimento.cdTipoMovimentoAto = 23)"
                ElseIf glfInLicencaPremio Then
                    glbSQL = glbSQL & " and AtoTipoMovimento.cdTipoMovimentoAto in(26,27,28,29,30,31))"
                ElseIf glfInProcesso = "TB" Then
                    glbSQL = glbSQL & " and AtoTipoMovimento.cdTipoMovimentoAto in(3,7))"
                Else
                    ' With no mode flag set, only the closing parenthesis is added, so any
                    ' movement type is listed.
                    glbSQL = glbSQL & ")"
                End If

            End If
            supConsultaTabela("", Nothing)
            Me.cmdConsultaTipoMovEspec.Enabled = True
            If glbItemSelect <> "" Then
                ' The five calls follow the order of glbRetorno, so sqMovimento lands in
                ' msknrSequencia. Whatever remains in glbItemSelect afterwards is taken as the
                ' document number.
                Me.mskcdTipoMovimentoAto.Text = supRetiraRetorno()
                Me.mskDtInicioValidade.Text = supRetiraRetorno()
                Me.mskcdTipoDoctoLegal.Text = supRetiraRetorno()
                Me.msknrSequencia.Text = supRetiraRetorno()
                Me.mskDtAnoDoctoLegal.Text = supRetiraRetorno()

                glfNrDocto = glbItemSelect
                ' Both branches strip the number through TiraMascaraAto. Only the masked case uses
                ' glfRetorno to fill the lotação code, zero-pad it to glfMascaraLotacao and read
                ' its name in the main organogram.
                If Not glfUsaMascara Then
                    Me.txtNrDocto.Text = TiraMascaraAto(glfNrDocto, glfRetorno)
                Else
                    Me.txtNrDocto.Text = TiraMascaraAto(glfNrDocto, glfRetorno)
                    Me.txtcdLotacao.Text = glfRetorno
                    Me.txtcdLotacao.Text = supCompletaMascara(Me.txtcdLotacao.Text, glfMascaraLotacao, "0")
                    Me.lblnmLotacao.Caption = LeituraLotacao(Me.txtcdLotacao.Text, glbcdOrganogramaPrincipal)
                End If

                glbItemSelect = VB6VariantMethods.Null6

                ' glfLeituraMov is -1 only while LeituraMovtoAtosLegaisEspecifica loads the chosen
                ' movement, and is reset to 0 right after.
                glfLeituraMov = -1
                LeituraMovtoAtosLegaisEspecifica()
                ' Focus jumps to the document type only when funGeradoAPartirMovimentoAutomatico
                ' returns True.
                If funGeradoAPartirMovimentoAutomatico() Then
                    supVoltaCampo(Me.mskcdTipoDoctoLegal)
                End If
                glfLeituraMov = 0
                VB6Methods.DoEvents6()
            ElseIf Me.mskcdTipoMovimentoAto.Enabled Then
                supVoltaCampo(Me.mskcdTipoMovimentoAto)
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Opens a lookup of level 1 lotações in the main organogram and fills the code and name. If
    ''' nothing is chosen, the controls are left untouched.
    ''' </summary>
    Public Sub txtcdLotacao_ButtonClick()

        Try
            VB6Methods.DoEvents6()
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
            glbNomeDatabase = ""
            glbConnect = glbDatabaseEmpresaODBC.Connect
            glbTituloConsulta = "Lotação Nível 1 "
            glbNomeTabela = "Lotacao"
            glbCampo = "[cdLotacao][nmLotacao]"
            glbNomeColunas = "[Código] [Descrição]"
            glbRetorno = "cdLotacao nmLotacao"
            ' glbcdOrganogramaPrincipal is concatenated unquoted, so it must be numeric.
            glbSQL = "Select distinct * from Lotacao where nrnivel = 1 and cdOrganograma = " & glbcdOrganogramaPrincipal & " order by cdLotacao"
            supConsultaTabela("", Nothing)

            If glbItemSelect <> "" Then
                ' The first return value is the code. The name left in glbItemSelect goes to the
                ' label.
                Me.glfCdLotacao = supRetiraRetorno()
                Me.lblnmLotacao.Caption = glbItemSelect
                Me.txtcdLotacao.Text = Me.glfCdLotacao
                ' The code is left-padded with "0" to fit glfMascaraLotacao before it is shown.
                Me.txtcdLotacao.Text = supCompletaMascara(Me.txtcdLotacao.Text, Me.glfMascaraLotacao, "0")
                SendKeys("{TAB}", False)
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' desvincula o ato legal dos períodos de concessão sem remuneração
    ''' </summary>
    ''' <param name="parIdMovtoAtolegal">id do movimento de ato legal</param>
    Private Sub ExcluirAtoInterrucaoConcessaoFerias(ByVal parIdMovtoAtolegal As Integer)

        Dim SQL As String

        ' Clears the link from unpaid concession periods to this movement but keeps the period
        ' rows. {0} is filled by String.Format with the integer id.
        SQL = "UPDATE PeriodoConcessaoSemRemun
            SET IdMovtoAtoLegalConc = NULL
            WHERE IdMovtoAtoLegalConc = {0}"

        supCreateRecordset(String.Format(SQL, parIdMovtoAtolegal), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Tp_SnapShot, glbPlataforma)

    End Sub

    ''' <summary>
    ''' exclui o movimento cadastrado
    ''' </summary>
    ''' <param name="parIdMovtoAtolegal">id do movimento de ato legal</param>
    Private Sub DeleteMovimentoAtoLegal(ByVal parIdMovtoAtolegal As Integer)

        ' Deletes the movement row by its ID. Concession periods that still reference it are
        ' handled separately by ExcluirAtoInterrucaoConcessaoFerias.
        supCreateRecordset("DELETE MOVIMENTOATOLEGAL WHERE ID = " & parIdMovtoAtolegal, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Tp_SnapShot, glbPlataforma)

    End Sub

End Class
