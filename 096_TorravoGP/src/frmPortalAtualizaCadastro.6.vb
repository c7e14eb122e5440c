' Loads one person's registration update for review and puts the current and proposed values side
' by side in a grid. CarregaDados finds the person and resolves the company's physical database
' name. It then marks which fields are required, reads the current record with its joined lookups
' and reads the proposed PORTAL_PESSOA row, and fills each grid row from both. Helpers turn codes
' into SQL literals, fetch single values, resolve the company database and write a status back to
' PORTAL_PESSOA. supCreateRecordset returns False on success, so each "If Not
' supCreateRecordset(...)" guards the use of its recordset.
Option Strict Off
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports Stimulsoft.Report
Imports VBLibrary
Imports Microsoft
Imports SULibrary

Partial Public Class frmPortalAtualizaCadastro
    Inherits frmBase

    Public WithEvents lblCPF As SUControls.SULabel

#Region " Geral "

    ''' <summary>
    ''' parNrCPF is untyped, and it is used both as a masked number in the label and as a bare
    ''' numeric literal in SQL. Each stage is nested, so a failed or empty person query, an empty
    ''' company database name or a failed company query stops the load there.
    ''' </summary>
    Private Sub CarregaDados(ByVal parNrCPF)

        Dim snpCampos As DAORecordset
        Dim sCampo As Short
        Dim sSql As String = ""
        Dim sMask As String = ""
        ' Turns off any active error handler, so runtime errors in this routine propagate to the
        ' caller.
        On Error GoTo 0

        ' Kept in a form field so the zzzGravaStatus call at the end of the load can stamp the
        ' same CPF.
        glfnrCPF = parNrCPF
        If Not supCreateRecordset(zzzMontaSqlPessoas(), 0, Nothing, glbDataBaseODBC, TipoRecordset.rSnapshot, glbPlataforma, snpPessoa) AndAlso Not snpPessoa.EOF Then
            ' Format6 zero-pads to eleven digits with literal dots and dash, so 1234567890 shows
            ' as "012.345.678-90".
            lblCPF.Caption = "CPF:  " & VBLibrary.VB6Methods.Format6(parNrCPF, "000\.000\.000\-00", 0, 0) & "   Nome:  " & snpPessoa("nmPessoa").Value
            glfPessoaLista.LoadFromRecordset(snpPessoa, False)
            ' Rewinds so cdEmpresa and cdPessoa are read from the first row after the list has
            ' been loaded from the same recordset.
            snpPessoa.MoveFirst()
            glfUser = zzzBancoDadosNomeFisico(snpPessoa("cdEmpresa").Value)
            ' An empty name means no RolEmpresas row was found, and nothing past the label and the
            ' person list is loaded.
            If glfUser <> "" Then
                'Itens OBRIGATORIOS PARA TIPO DE PROCESSO
                glfGrid.Dados.MoveFirst()
                Do While Not glfGrid.Dados.EOF
                    ' Rows already marked "S" keep that mark and rows without a field name are
                    ' skipped. Every other row takes whatever zzzCampoObrigatorio returns for its
                    ' table and field.
                    If glfGrid.Dados("Obrigatorio").AsString <> "S" And glfGrid.Dados("nmCampo").AsString <> "" Then
                        glfGrid.Dados("Obrigatorio").AsString = zzzCampoObrigatorio(glfGrid.Dados("nmTabela").AsString, glfGrid.Dados("nmCampo").AsString)
                    End If

                    glfGrid.Dados.MoveNext()
                Loop
                'Itens OBRIGATORIOS PARA TIPO DE PROCESSO FIM
                glfGrid.Dados.MoveFirst()

                ' The SQL text is built before the Close below because it reads cdPessoa from the
                ' recordset being closed.
                Dim SQL As String = "SELECT P.*" &
                                             " FROM " & glfUser & ".dbo.PESSOA P" &
                                             " WHERE P.cdPessoa = " & snpPessoa("cdPessoa").Value

                snpPessoa.Close()
                ' Only success is tested here, so an empty result still moves on to the joined
                ' query.
                If Not supCreateRecordset(SQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rSnapshot, glbPlataforma, snpPessoa) Then


                    ' Each lookup is a LEFT JOIN on cdPessoa, so the person row is kept even when
                    ' a lookup subquery has no match.
                    SQL = "SELECT P.*, QUERYESTADOCIVIL.*, QUERYREGIMECASAMENTO.*, QUERYENDERECO.*, QUERYINSTRUCAO.*, QUERYEleitoral.*, QUERYReservista.*, QUERYCidadeNascimento.* " &
                                                     " FROM " & glfUser & ".dbo.PESSOA P"

                    sSql = zzzMontaSqlEstadoCivil(glfUser)

                    SQL = SQL &
                                                    " LEFT JOIN" &
                                                    " (" & sSql & " ) QUERYESTADOCIVIL" &
                                                    " ON (QUERYESTADOCIVIL.cdPessoa = P.CdPessoa)"
                    'REGIME DO CASAMENTO
                    sSql = zzzMontaSqlRegimeCasamento(glfUser)
                    SQL = SQL &
                                                    " LEFT JOIN" &
                                                    " (" & sSql & " ) QUERYREGIMECASAMENTO" &
                                                     " ON (QUERYREGIMECASAMENTO.cdPessoa = P.CdPessoa)"
                    'ENDERECO
                    sSql = zzzMontaSqlEndereco(glfUser)
                    SQL = SQL &
                                                    " LEFT JOIN" &
                                                    " (" & sSql & " ) QUERYENDERECO" &
                                                     " ON (QUERYENDERECO.cdPessoa = P.CdPessoa)"
                    'INSTRUCAO
                    sSql = zzzMontaSqlGrauInstrucao(glfUser)
                    SQL = SQL &
                                                    " LEFT JOIN" &
                                                    " (" & sSql & " ) QUERYINSTRUCAO" &
                                                     " ON (QUERYINSTRUCAO.cdPessoa = P.CdPessoa)"
                    'Eleitoral
                    sSql = zzzMontaSqlEleitoral(glfUser)
                    SQL = SQL &
                                                    " LEFT JOIN" &
                                                    " (" & sSql & " ) QUERYEleitoral" &
                                                     " ON (QUERYEleitoral.cdPessoa = P.CdPessoa)"
                    'Reservista
                    sSql = zzzMontaSqlReservista(glfUser)
                    SQL = SQL &
                                                    " LEFT JOIN" &
                                                    " (" & sSql & " ) QUERYReservista" &
                                                     " ON (QUERYReservista.cdPessoa = P.CdPessoa)"
                    'CidadeNascimento
                    sSql = zzzMontaSqlCidadeNascimento(glfUser)
                    ' The WHERE reads cdPessoa from the company-database recordset, which must
                    ' still be open at this point and is closed only on the next line.
                    SQL = SQL &
                                                    " LEFT JOIN" &
                                                    " (" & sSql & " ) QUERYCidadeNascimento" &
                                                     " ON (QUERYCidadeNascimento.cdPessoa = P.CdPessoa)" &
                                                     " WHERE P.cdPessoa = " & snpPessoa("cdPessoa").Value
                    snpPessoa.Close()
                    ' The outcome is not tested, and whatever snpPessoa holds is loaded into
                    ' glfPessoaDadosPessoa.
                    If Not supCreateRecordset(SQL, 0, Nothing, glbDataBaseODBC, TipoRecordset.rSnapshot, glbPlataforma, snpPessoa) Then
                    End If

                    glfPessoaDadosPessoa.LoadFromRecordset(snpPessoa, False)


                    ' The proposed row is picked by portal instance and CPF, with the CPF inserted
                    ' as a bare number.
                    If Not supCreateRecordset("SELECT * FROM PORTAL_PESSOA" &
                                            " WHERE ID_INSTANCIA = " & glfPortalSevidorInstancia.InstanciaID &
                                            " AND NR_CPF = " & parNrCPF, 0, Nothing, glbDataBaseODBC, TipoRecordset.rSnapshot, glbPlataforma, snpCampos) Then
                    End If

                    snpPessoa.MoveFirst()


                    glfGrid.Dados.MoveFirst()
                    Do While Not glfGrid.Dados.EOF
                        If glfGrid.Dados("nmCampo").AsString <> "" Then
                            On Error GoTo 0
                            ' Critica is reset on every load, so earlier validation text does not
                            ' carry over.
                            glfGrid.Dados("Critica").AsString = ""
                            'NORMALIZA MASCARAS
                            Select Case glfGrid.Dados.FieldByName("tpCampo").AsString
                                Case "N"     'NUMERICO
                                    If glfGrid.Dados.FieldByName("nrDecimais").AsInteger = 0 Then
                                        ' For nrTamanho 5 with no decimals the mask is "####0".
                                        ' With nrTamanho 8 and nrDecimais 2 it is 8-2-1 = 5 "#"
                                        ' plus "0.00", giving "#####0.00".
                                        sMask = VBLibrary.VB6Methods.String6(glfGrid.Dados.FieldByName("nrTamanho").AsInteger - 1, "#") & "0"
                                    Else
                                        sMask = VBLibrary.VB6Methods.String6(glfGrid.Dados.FieldByName("nrTamanho").AsInteger - glfGrid.Dados.FieldByName("nrDecimais").AsInteger - 1, "#") & "0." & VBLibrary.VB6Methods.String6(glfGrid.Dados.FieldByName("nrDecimais").AsInteger, "0")
                                    End If
                                Case "D"     'DATA
                                    ' Dates and other types get no mask, so their current value is
                                    ' copied as stored.
                                    sMask = ""
                                Case Else
                                    sMask = ""
                            End Select

                            'VERIFICA NAS DUAS TABELAS
                            'CADASTRO ATUAL
                            For sCampo = 0 To snpPessoa.Fields.Count - 1
                                ' Column names are compared in upper case, and the first matching
                                ' column wins because of the Exit For.
                                If UCase(glfGrid.Dados("nmCampo").AsString) = UCase(snpPessoa.Fields(sCampo).Name) Then
                                    If sMask <> "" Then
                                        ' A null column becomes an empty string instead of being
                                        ' passed to Format6.
                                        glfGrid.Dados("DadosAtuais").AsString = If(IsNull(snpPessoa.Fields(sCampo).Value), "", VBLibrary.VB6Methods.Format6(snpPessoa.Fields(sCampo).Value, sMask, 0, 0))
                                    Else
                                        glfGrid.Dados("DadosAtuais").AsString = If(IsNull(snpPessoa.Fields(sCampo).Value), "", snpPessoa.Fields(sCampo).Value)
                                    End If
                                    Exit For
                                End If
                            Next sCampo
                            'PROPOSTA 
                            For sCampo = 0 To snpCampos.Fields.Count - 1
                                If UCase(glfGrid.Dados("nmCampo").AsString) = UCase(snpCampos.Fields(sCampo).Name) Then
                                    ' Proposed values are copied raw and are never masked, unlike
                                    ' the current value above.
                                    glfGrid.Dados("DadosPropostos").AsString = If(IsNull(snpCampos.Fields(sCampo).Value), "", snpCampos.Fields(sCampo).Value)

                                    Exit For
                                End If
                            Next sCampo

                            'cadastro atual
                            Select Case glfGrid.Dados("nmCampo").AsString
                                Case "DT_CONCLUSAO_INSTRUCAO"
                                    ' The 01/01/1900 date is displayed as empty.
                                    If glfGrid.Dados("DadosAtuais").AsString = "01/01/1900" Then
                                        glfGrid.Dados("DadosAtuais").AsString = ""
                                    End If


                                Case "NrFone"
                                    ' The current phone is DDD and number joined with no
                                    ' separator, so "11" and "55551234" give "1155551234". It is
                                    ' looked up by the cdPessoa stored on the proposed row.
                                    glfGrid.Dados("DadosAtuais").AsString = modGPLIB.BuscaInformacaoPessoa(snpCampos("cdPessoa").Value, "NrDDD") &
                                                                            modGPLIB.BuscaInformacaoPessoa(snpCampos("cdPessoa").Value, "NrFone")


                                Case "NM_PAIS"
                                    ' An empty proposed country is filled from the current one, so
                                    ' the two columns show the same value.
                                    If glfGrid.Dados("DadosPropostos").AsString = "" Then
                                        glfGrid.Dados("DadosPropostos").AsString = glfGrid.Dados("DadosAtuais").AsString

                                    End If

                                Case "DS_ESTADO_CIVIL"
                                    ' zzzCodigoSql turns a null or non-numeric code into
                                    ' "cdEstadoCivil = NULL", which matches no row under standard
                                    ' SQL comparison.
                                    glfGrid.Dados("DadosAtuais").AsString = modComum.BuscaInformacaoTabela("GPG", "EstadoCivil", "cdEstadoCivil = " & zzzCodigoSql(snpPessoa("cdEstadoCivil").Value), "dsEstadoCivil")
                                    glfGrid.Dados("DadosPropostos").AsString = modComum.BuscaInformacaoTabela("GPG", "EstadoCivil", "cdEstadoCivil = " & zzzCodigoSql(snpCampos("cdEstadoCivil").Value), "dsEstadoCivil")

                                Case "DS_REGIME_CASAMENTO"
                                    glfGrid.Dados("DadosAtuais").AsString = modComum.BuscaInformacaoTabela("GPG", "RegimeCasamento", "cdRegimeCasamento = " & zzzCodigoSql(snpPessoa("cdRegimeCasamento").Value), "dsRegimeCasamento")
                                    glfGrid.Dados("DadosPropostos").AsString = modComum.BuscaInformacaoTabela("GPG", "RegimeCasamento", "cdRegimeCasamento = " & zzzCodigoSql(snpCampos("cdRegimeCasamento").Value), "dsRegimeCasamento")

                                Case "inCertidao"
                                    ' Only -1 reads as "Nascimento", and any other value, 0
                                    ' included, reads as "Casamento".
                                    glfGrid.Dados("DadosAtuais").AsString = If(snpPessoa("inCertidao").Value = -1, "Nascimento", "Casamento")
                                    glfGrid.Dados("DadosPropostos").AsString = If(snpCampos("inCertidao").Value = -1, "Nascimento", "Casamento")

                                Case "DS_RACA_COR"
                                    glfGrid.Dados("DadosAtuais").AsString = zzzRacaCor(snpPessoa("cdRacaCor").Value)

                                    ' A non-numeric proposed code, such as null, is passed as -1,
                                    ' while the current code is passed unchanged.
                                    If Not VBLibrary.VB6Methods.IsNumeric6(snpCampos("cdRacaCor").Value) Then
                                        glfGrid.Dados("DadosPropostos").AsString = zzzRacaCor(-1)
                                    Else
                                        glfGrid.Dados("DadosPropostos").AsString = zzzRacaCor(snpCampos("cdRacaCor").Value)
                                    End If

                                Case "DS_NACIONALIDADE"
                                    glfGrid.Dados("DadosAtuais").AsString = modComum.BuscaInformacaoTabela("GPG", "Nacionalidade", "cdNacionalidade = " & zzzCodigoSql(snpPessoa("cdNacionalidade").Value), "dsNacionalidade")
                                    glfGrid.Dados("DadosPropostos").AsString = modComum.BuscaInformacaoTabela("GPG", "Nacionalidade", "cdNacionalidade = " & zzzCodigoSql(snpCampos("cdNacionalidade").Value), "dsNacionalidade")

                                Case "DS_DEFICIENTE"
                                    ' Only the value 1 counts as "Sim", and everything else shows
                                    ' "Não".
                                    glfGrid.Dados("DadosAtuais").AsString = If(snpPessoa("cdDeficiente").Value = 1, "Sim", "Não")
                                    glfGrid.Dados("DadosPropostos").AsString = If(snpCampos("cdDeficiente").Value = 1, "Sim", "Não")

                                Case "DS_TIPO_DEFICIENCIA"
                                    glfGrid.Dados("DadosAtuais").AsString = zzzTipoDeficiencia(snpPessoa("cdTipoDeficiencia").Value)
                                    ' A null proposed type is replaced by -1 before the lookup,
                                    ' while the current value is passed unchanged.
                                    glfGrid.Dados("DadosPropostos").AsString = zzzTipoDeficiencia(If(IsNull(snpCampos("cdTipoDeficiencia").Value), -1, snpCampos("cdTipoDeficiencia").Value))

                                Case "DS_TIPOLOGRADOURO"
                                    ' Only the proposed column is resolved here, and the current
                                    ' column keeps whatever the column match above produced.
                                    glfGrid.Dados("DadosPropostos").AsString = modComum.BuscaInformacaoTabela("GPG", "TipoLogradouro", "cdTipoLogradouro = " & zzzCodigoSql(snpCampos("CD_TIPOLOGRADOURO").Value), "naTipoLogradouro")

                            End Select

                        End If
                        glfGrid.Dados.MoveNext()
                    Loop
                    ' The grid is refreshed once, after every row has been filled.
                    glfGrid.Atualiza()

                    If trgGrade.Rows > 0 Then
                        ' Selects the first grid row and points glfGrid.Dados at the same index so
                        ' the data cursor and the visible row agree.
                        trgGrade.RowIndex = 1
                        glfGrid.Dados.Index = trgGrade.RowIndex
                    Else
                        ' With no rows the grid is made read-only.
                        trgGrade.Editable = False
                    End If

                    ' Attachments are keyed by the ID of the PORTAL_PESSOA row, which is read
                    ' before snpCampos is closed.
                    CarregaAnexos(snpCampos("ID").Value)

                    snpCampos.Close()
                    snpPessoa.Close()
                    ' Marks the request with status 2 once the comparison has loaded, leaving the
                    ' observation empty.
                    zzzGravaStatus(glfnrCPF, 2, "")
                End If
            End If

        End If


    End Sub
    ''' <summary>
    ''' Builds a numeric SQL literal. Null or non-numeric input yields "NULL", and numbers are
    ''' written with the invariant culture, so 2.5 becomes "2.5" whatever the regional settings.
    ''' </summary>
    Private Function zzzCodigoSql(ByVal parValor As Object) As String
        If IsNull(parValor) OrElse Not VBLibrary.VB6Methods.IsNumeric6(parValor) Then
            Return "NULL"
        End If
        Return CDbl(parValor).ToString(System.Globalization.CultureInfo.InvariantCulture)
    End Function

    ''' <summary>
    ''' Returns the parCampoRetorno value of the first matching row. It returns "" when the query
    ''' fails, returns no row or the value is null.
    ''' </summary>
    Private Function zzzChavePorDescricao(ByVal parTabela As String, ByVal parCampoPesquisa As Object, ByVal parValuePesquisa As Object, ByVal parCampoRetorno As Object, Optional ByVal parWhere As String = "", Optional ByVal parUser As String = "") As String
        Dim snpPesquisa As DAORecordset
        Dim sSql As String = ""
        zzzChavePorDescricao = ""

        ' With no parWhere the filter compares parCampoPesquisa with the value wrapped in double
        ' quotes after supDuplicaAspas.
        If parWhere = "" Then
            If parUser = "" Then
                sSql = "SELECT " & parCampoRetorno & " FROM " & parTabela & " WHERE " & parCampoPesquisa & " = " & """" & supDuplicaAspas(parValuePesquisa) & """"
            Else
                ' A non-empty parUser qualifies the table as parUser.dbo.parTabela.
                sSql = "SELECT " & parCampoRetorno & " FROM " & parUser & ".dbo." & parTabela & " WHERE " & parCampoPesquisa & " = " & """" & supDuplicaAspas(parValuePesquisa) & """"
            End If
        Else
            If parUser = "" Then
                ' parWhere is appended verbatim after the table name, so it must carry its own
                ' WHERE keyword.
                sSql = "SELECT " & parCampoRetorno & " FROM " & parTabela & " " & parWhere
            Else
                sSql = "SELECT " & parCampoRetorno & " FROM " & parUser & ".dbo." & parTabela & " " & parWhere
            End If
        End If
        If Not modSUSQL.supCreateRecordset(sSql, 0, Nothing, modSUSQL.glbDataBaseODBC, TipoRecordset.rSnapshot, glbPlataforma, snpPesquisa) Then
            If Not snpPesquisa.EOF Then
                If Not IsNull(snpPesquisa(parCampoRetorno).Value) Then
                    zzzChavePorDescricao = snpPesquisa(parCampoRetorno).Value
                End If
            End If
            ' The recordset is closed only when it was opened, that is, when supCreateRecordset
            ' reported success.
            snpPesquisa.Close()
        End If
    End Function

    ''' <summary>
    ''' Updates the PORTAL_PESSOA row for the current instance and CPF. It returns True and sets
    ''' glfAtualizou when the statement succeeds, and returns False otherwise.
    ''' </summary>
    Private Function zzzGravaStatus(ByVal parCPF As Double, ByVal parStatus As Short, ByVal parObs As String) As Boolean

        Dim spParametro As String
        spParametro = "UPDATE PORTAL_PESSOA "
        spParametro &= " SET IN_STATUS = " & CStr(parStatus)
        spParametro &= " , DS_OBSERVACAO = """ & modSULIB.supDuplicaAspas(parObs) & """"
        ' Only statuses 3 and 4 also stamp DT_AVALIACAO, while DT_GRAVACAO is stamped for every
        ' status.
        If parStatus = 3 Or parStatus = 4 Then
            spParametro &= " , DT_AVALIACAO = Getdate()"
        End If
        spParametro &= " , DT_GRAVACAO = Getdate()"
        ' Val turns the user code into a number, so a non-numeric code is written as 0.
        spParametro &= " , CD_USUARIO = " & Val(modSULIB.glbCdUsuario)
        spParametro &= " , NM_USUARIO = """ & modSULIB.supDuplicaAspas(modSULIB.glbnmUsuario) & """"
        ' Every status write sets IN_EXIBE_AVISO_STATUS back to 1.
        spParametro &= " , IN_EXIBE_AVISO_STATUS = 1"

        spParametro &= " WHERE ID_INSTANCIA = " & glfPortalSevidorInstancia.InstanciaID
        ' parCPF is a Double, so a CPF with leading zeros is written without them, for example
        ' 1234567890.
        spParametro &= " AND NR_CPF = " & parCPF

        ' True from supCreateRecordset means the update failed.
        If modSUSQL.supCreateRecordset(spParametro, 0, Nothing, modSUSQL.glbDataBaseODBC, TipoRecordset.rDynaset, glbPlataforma) Then
            zzzGravaStatus = False
        Else
            glfAtualizou = True
            zzzGravaStatus = True
        End If
    End Function

    ''' <summary>
    ''' Locks the button bar and both grids and brings the observation frame to the front. Nothing
    ''' is written to the database here.
    ''' </summary>
    Private Sub Reprovar()
        sbbButtonBar.Enabled = False
        trgGrade.Enabled = False
        trgAnexos.Enabled = False
        fraObservacao.BringToFront()
        fraObservacao.Visible = True

    End Sub

    ''' <summary>
    ''' Returns nmFisicoDB from RolEmpresas for the company, or "" when the query fails or finds no
    ''' row. CarregaDados uses that empty result to stop loading.
    ''' </summary>
    Private Function zzzBancoDadosNomeFisico(ByVal parcdEmpresa As Short) As String
        Dim sSql As String = "SELECT * FROM RolEmpresas where cdEmpresa = " & CStr(parcdEmpresa)
        Dim sNomeFisico As String = ""
        Dim snpEmpresa As DAORecordset
        If Not supCreateRecordset(sSql, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.rSnapshot, glbPlataforma, snpEmpresa) Then
            If Not snpEmpresa.EOF Then
                sNomeFisico = snpEmpresa("nmFisicoDB").Value
            End If
            snpEmpresa.Close()
        End If
        Return sNomeFisico
    End Function
#End Region

End Class
