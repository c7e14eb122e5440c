' Validates employee dates and manages the work tables for a GFIP/SEFIP generation, and lets the
' user cancel with Escape. ConsisteDadosRegistro30 checks the current row of snpFuncionario
' against the competence typed in mskdtCompetencia and fixed cutoff dates. It returns -1 when a
' field passes and 0 when a rule rejects it. CriaTabelaTemp builds tables named by LocNomeTabela
' and LocNomeTabelaTomador, plus SEFIPHistoricoAgrupada, and ExcluiTabelaTemp drops all three.
' Every SQL statement goes through the shared glbSQL string and supCreateRecordset, so each
' statement must be sent before glbSQL is rebuilt. The key handler only raises loccancela.
Option Explicit On

Imports SULibrary
Imports VBLibrary

Partial Public Class clrGeracaoGfip
    Inherits SUControlador 'CodCrystal

    ''' <summary>
    ''' Checks a single field chosen by name. Any name other than DtAdmissao or DtOpcaoFgts falls
    ''' through the Select and returns -1.
    ''' </summary>
    Private Function ConsisteDadosRegistro30(ByVal parNomeCampo As String) As Short

        ' Defaults to valid, so each ElseIf below only needs to set 0. The branches all give 0, so
        ' their order changes which test matches but not the result.
        ConsisteDadosRegistro30 = -1
        Select Case parNomeCampo
            Case "DtAdmissao"
                ' Builds the first day of the competence month by prefixing "01/" to the mask
                ' text. For a formatted text of 03/2020 the bound is 01/03/2020, so an admission
                ' on 02/03/2020 is later and is rejected.
                If VB6Methods.CDate6(snpFuncionario!dtAdmissao.Value) > VB6Methods.CDate6("01/" & mskdtCompetencia.FormattedText) Then
                    ConsisteDadosRegistro30 = 0
                    ''CtPS
                ElseIf snpFuncionario!cdCategoriaTrabalhador.Value = 4 AndAlso VB6Methods.CDate6(snpFuncionario!dtAdmissao.Value) < VB6Methods.CDate6("22/01/1998") Then
                    ' Category 4 is rejected when its admission date falls before 22/01/1998.
                    ConsisteDadosRegistro30 = 0
                End If
            Case "DtOpcaoFgts"
                ' Any FGTS option date before 01/01/1967 is rejected, whatever the category.
                If VB6Methods.CDate6(snpFuncionario!DtOpcaoFgts.Value) < VB6Methods.CDate6("01/01/1967") Then
                    ConsisteDadosRegistro30 = 0
                ElseIf (snpFuncionario!cdCategoriaTrabalhador.Value = 3 Or snpFuncionario!cdCategoriaTrabalhador.Value = 4) AndAlso VB6Methods.CDate6(snpFuncionario!dtAdmissao.Value) < VB6Methods.CDate6("05/10/1988") AndAlso VB6Methods.CDate6(snpFuncionario!DtOpcaoFgts.Value) > VB6Methods.CDate6("22/01/1998") Then
                    ' Categories 3 and 4 admitted before 05/10/1988 are rejected when their option
                    ' date is after 22/01/1998. For example, admitted 01/06/1980 with option
                    ' 01/03/1999 gives 0.
                    ConsisteDadosRegistro30 = 0
                    'CtPS
                ElseIf snpFuncionario!cdCategoriaTrabalhador.Value = 4 AndAlso VB6Methods.CDate6(snpFuncionario!DtOpcaoFgts.Value) < VB6Methods.CDate6("22/01/1998") Then
                    ' Category 4 is rejected when its option date is before 22/01/1998, even if
                    ' the admission is recent. For example, admitted and opting on 01/06/1990 is
                    ' caught here.
                    ConsisteDadosRegistro30 = 0
                ElseIf (VB6Methods.CDate6(snpFuncionario!dtAdmissao.Value) >= VB6Methods.CDate6("05/10/1988")) AndAlso VB6Methods.CDate6(snpFuncionario!dtAdmissao.Value) <> VB6Methods.CDate6(snpFuncionario!DtOpcaoFgts.Value) Then
                    ' From 05/10/1988 on, the option date must equal the admission date. Admitted
                    ' 10/05/1995 with option 11/05/1995 gives 0.
                    ConsisteDadosRegistro30 = 0
                End If
        End Select

    End Function
    ''' <summary>
    ''' Returns -1 when the requested table work succeeds, is skipped, or PTipo is not 1, 2 or 3. It
    ''' returns 0 when a statement fails, unless the error number is 3010.
    ''' </summary>
    Private Function CriaTabelaTemp(ByVal PTipo As Short) As Short

        CriaTabelaTemp = -1

        ' Runtime errors jump to TrataErro, where the result is decided.
        On Error GoTo TrataErro

        If PTipo = 1 Then
            ' Probes the table on the work ODBC connection. A failed probe is taken to mean the
            ' table is absent, so only then is it created.
            If Not supCreateRecordset("select top 1 * FROM " & LocNomeTabela,
                                      128,
                                      Nothing, glbDataBaseWorkODBC,
                                      TipoRecordset.ForwardOnly,
                                      glbPlataforma) Then

                ' The table name is concatenated straight into the DDL. The column list must keep
                ' its comma placement, because the last columns open with a comma instead of
                ' ending with one.
                glbSQL = "CREATE TABLE [dbo].[" & LocNomeTabela & "] ("

                glbSQL = glbSQL & "[CdClassificacao] [smallint] NOT NULL ,"
                glbSQL = glbSQL & "[TpInscricao] [smallint] NOT NULL ,"
                glbSQL = glbSQL & "[NrInscricao] [float] NOT NULL ,"
                glbSQL = glbSQL & "[NrInscricaoFilial] [float] NOT NULL ,"
                glbSQL = glbSQL & "[TpInscricaoTomador] [smallint] NOT NULL ,"
                glbSQL = glbSQL & "[NrInscricaoTomador] [float] NOT NULL ,"
                glbSQL = glbSQL & "[NrPis] [float] NOT NULL ,"
                glbSQL = glbSQL & "[DtAdmissao] [datetime] NULL ,"
                glbSQL = glbSQL & "[CdCategoriaTrabalhador] [smallint] NOT NULL ,"
                glbSQL = glbSQL & "[cdCategoriaTrabalhador_eSocial] [smallint] NULL ,"
                glbSQL = glbSQL & "[CdRegistro] [smallint] NOT NULL ,"
                glbSQL = glbSQL & "[NrSequencia] [smallint] NOT NULL ,"
                glbSQL = glbSQL & "[cdMatricula] [int] NOT NULL ,"
                glbSQL = glbSQL & "[sqContrato] [smallint] NOT NULL ,"
                glbSQL = glbSQL & "[CdPessoa] [float] NOT NULL ,"
                glbSQL = glbSQL & "[nmFuncionario] [varchar] (" & 60 & ") NULL ,"
                glbSQL = glbSQL & "[DtNascimento] [datetime] NULL ,"
                glbSQL = glbSQL & "[NrCarteiraProf] [varchar] (10) NULL ,"
                glbSQL = glbSQL & "[NrSerieCarteiraProf] [varchar] (5) NULL ,"
                glbSQL = glbSQL & "[TpCalculo] [smallint] NOT NULL ,"
                glbSQL = glbSQL & "[DtRescisao] [datetime] NULL ,"
                glbSQL = glbSQL & "[NrContaFgts] [float] NOT NULL ,"
                glbSQL = glbSQL & "[CdLogradouro] [float] NOT NULL ,"
                glbSQL = glbSQL & "[CdPais] [smallint] NOT NULL ,"
                glbSQL = glbSQL & "[CdUf] [smallint] NOT NULL ,"
                glbSQL = glbSQL & "[CdMunicipio] [float] NOT NULL ,"
                glbSQL = glbSQL & "[NrSegmento] [smallint] NOT NULL ,"
                glbSQL = glbSQL & "[NrEndereco] [float] NOT NULL ,"
                glbSQL = glbSQL & "[DsComplLogradouro] [varchar] (50) NOT NULL ,"
                glbSQL = glbSQL & "[cdAgenteNocivo] [smallint] NOT NULL ,"
                glbSQL = glbSQL & "[cdFilial] [smallint] NOT NULL ,"
                glbSQL = glbSQL & "[DtOpcaoFgts] [datetime] ,"
                glbSQL = glbSQL & "[cdCargo] [float] NOT NULL ,"
                glbSQL = glbSQL & "[cdFuncaoCargo] [varchar] (6) NULL ,"
                glbSQL = glbSQL & "[CdLocal] [smallint] NOT NULL ,"
                glbSQL = glbSQL & "[TpFgts] [varchar] (1) NULL ,"
                glbSQL = glbSQL & "[TpInss] [varchar] (1) NULL ,"
                glbSQL = glbSQL & "[cdLotacao] [varchar] (50) NULL ,"
                glbSQL = glbSQL & "[CdTomador] [smallint] NOT NULL ,"
                glbSQL = glbSQL & "[inSituacaoFuncional] [smallint] NOT NULL ,"
                glbSQL = glbSQL & "[CdAlteracao] [smallint] NOT NULL ,"
                glbSQL = glbSQL & "[DsConteudo] [varchar] (50) NULL ,"
                glbSQL = glbSQL & "[inprodutorrural] [smallint] NOT NULL ,"
                glbSQL = glbSQL & "[idEntidadeExterna] [smallint] NOT NULL, "
                glbSQL = glbSQL & "idMatriculaCalculoComplementar SMALLINT NULL, "
                glbSQL = glbSQL & "cdRegistroAnterior VARCHAR(4000) NULL, "
                ' No trailing comma here; the next two lines supply their own leading commas.
                glbSQL = glbSQL & "Idexistemverbasbaseretificacao SMALLINT NULL"
                glbSQL = glbSQL & ", dtPagamento [Datetime] NULL"
                glbSQL = glbSQL & ", dtPagamentoResc [Datetime] NULL"

                glbSQL = glbSQL & ")"

                ' Sends the CREATE to the work database.
                If Not supCreateRecordset(glbSQL,
                                          128,
                                          glbDatabaseWork,
                                          glbDataBaseWorkODBC,
                                          TipoRecordset.Dynaset,
                                          glbPlataforma) Then

                    ' A failed create falls into TrataErro. There Err.Number is normally 0, which
                    ' is not 3010, so the result becomes 0.
                    GoTo TrataErro

                End If

                ' Skips TrataErro so the result stays -1.
                GoTo SairFunction

            End If

            ' The probe succeeded, so the table already exists. glbSnapShot is closed and the
            ' function leaves with -1.
            glbSnapShot.Close()

            GoTo SairFunction

        ElseIf PTipo = 2 Then
            ' Built on the company database with no existence probe. If the table is already
            ' there, the CREATE fails and the result is 0.
            glbSQL = "CREATE TABLE [dbo].[" & LocNomeTabelaTomador & "] ("
            glbSQL = glbSQL & "[cdMatricula] [float],"
            glbSQL = glbSQL & "[sqContrato] [smallint],"
            glbSQL = glbSQL & "[TpInscricaoTomador] [smallint],"
            glbSQL = glbSQL & "[NrInscricaoTomador] [float],"
            glbSQL = glbSQL & "[cdEntidade] [smallint],"
            glbSQL = glbSQL & "[dtInicio] [datetime],"
            glbSQL = glbSQL & "[dtFim] [datetime])"

            If Not supCreateRecordset(glbSQL,
                                      128,
                                      glbDataBaseEmpresa,
                                      glbDatabaseEmpresaODBC,
                                      TipoRecordset.Dynaset,
                                      glbPlataforma) Then

                GoTo TrataErro

            End If

            GoTo SairFunction

        ElseIf PTipo = 3 Then

            ' Drops first and ignores the outcome, so the table is rebuilt on every call whether
            ' or not it existed.
            glbSQL = "Drop Table SEFIPHistoricoAgrupada"

            If Not supCreateRecordset(glbSQL,
                                      128,
                                      glbDataBaseEmpresa,
                                      glbDatabaseEmpresaODBC,
                                      TipoRecordset.Dynaset,
                                      glbPlataforma) Then

            End If

            glbSQL = "CREATE TABLE SEFIPHistoricoAgrupada ("
            glbSQL = glbSQL & "PKID BIGINT IDENTITY(1,1) NOT NULL, "
            glbSQL = glbSQL & "FK_SEFIP_HISTORICO_COMPETENCIA BIGINT, "
            glbSQL = glbSQL & "FK_SEFIP_HISTORICO_COMPETENCIA_EMPRESA BIGINT, "
            glbSQL = glbSQL & "cdMatricula INT NOT NULL,"
            glbSQL = glbSQL & "sqContrato SMALLINT NOT NULL,"
            glbSQL = glbSQL & "tpRegistro SMALLINT NOT NULL,"
            glbSQL = glbSQL & "cdModalidade SMALLINT NOT NULL,"
            glbSQL = glbSQL & "cdChave VARCHAR(50) NOT NULL,"
            glbSQL = glbSQL & "cdRegistro MEMO)"

            ' The table must exist before the primary key and index statements below can succeed.
            If Not supCreateRecordset(glbSQL,
                                      0,
                                      glbDataBaseEmpresa,
                                      glbDatabaseEmpresaODBC,
                                      TipoRecordset.Dynaset,
                                      glbPlataforma) Then

                GoTo TrataErro

            End If

            ' Adds the primary key on the identity column as a separate statement after the
            ' create.
            glbSQL = "ALTER TABLE SEFIPHistoricoAgrupada ADD"
            glbSQL = glbSQL & " CONSTRAINT PK_SEFIPHistoricoAgrupada PRIMARY KEY (PKID) "

            If Not supCreateRecordset(glbSQL,
                                      0,
                                      glbDataBaseEmpresa,
                                      glbDatabaseEmpresaODBC,
                                      TipoRecordset.Dynaset,
                                      glbPlataforma) Then

                GoTo TrataErro

            End If

            ' Indexes the columns that identify a grouped history row.
            glbSQL = "CREATE INDEX UX_SEFIPHistoricoAgrupada_REGISTRO ON SEFIPHistoricoAgrupada ("
            glbSQL = glbSQL & "FK_SEFIP_HISTORICO_COMPETENCIA, FK_SEFIP_HISTORICO_COMPETENCIA_EMPRESA, cdMatricula,sqContrato,tpRegistro,cdModalidade,cdChave"
            glbSQL = glbSQL & ")"

            If Not supCreateRecordset(glbSQL,
                                      0,
                                      glbDataBaseEmpresa,
                                      glbDatabaseEmpresaODBC,
                                      TipoRecordset.Dynaset,
                                      glbPlataforma) Then

                GoTo TrataErro

            End If

            GoTo SairFunction

        Else

            ' Unknown PTipo values do nothing and keep -1.
            GoTo SairFunction

        End If

' Reached both from runtime errors and from explicit jumps after a failed statement.
TrataErro:

        ' Only error 3010 keeps the -1 result. Every other error number, including 0 from an
        ' explicit jump, sets 0.
        If Err.Number <> 3010 Then CriaTabelaTemp = 0

SairFunction:

    End Function
    ''' <summary>
    ''' Drops the three tables in turn and ignores each failure, so a missing table does not stop
    ''' the remaining drops.
    ''' </summary>
    Private Sub ExcluiTabelaTemp()
        ' LocNomeTabela lives on the work database, matching where CriaTabelaTemp type 1 creates
        ' it.
        glbSQL = "Drop Table " & LocNomeTabela

        If Not supCreateRecordset(glbSQL,
                                  128,
                                  glbDatabaseWork,
                                  glbDataBaseWorkODBC,
                                  TipoRecordset.Dynaset,
                                  glbPlataforma) Then

        End If

        glbSQL = "Drop Table " & LocNomeTabelaTomador

        If Not supCreateRecordset(glbSQL,
                                  128,
                                  glbDatabaseWork,
                                  glbDataBaseWorkODBC,
                                  TipoRecordset.Dynaset,
                                  glbPlataforma) Then

        End If

        ' SEFIPHistoricoAgrupada is dropped on the company database, where type 3 builds it.
        glbSQL = "Drop Table SEFIPHistoricoAgrupada"

        If Not supCreateRecordset(glbSQL,
                                  128,
                                  glbDataBaseEmpresa,
                                  glbDatabaseEmpresaODBC,
                                  TipoRecordset.Dynaset,
                                  glbPlataforma) Then

        End If

    End Sub
    'CodCrystal INICIO
    Public Sub Form_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)
        Try

            ' Key code 27 is Escape. It only sets loccancela when pnlProcesso shows a non-blank
            ' caption. The flag is never cleared here.
            If KeyCode = 27 Then
                If Trim(pnlProcesso.Caption) <> "" And Not loccancela Then
                    loccancela = True
                End If
            End If

        Catch ex As Exception
            ' Any exception is passed to supTrataErro with the current Err object.
            Call supTrataErro(Err, vbNullString)
        End Try

    End Sub
    'CodCrystal FIM

End Class
