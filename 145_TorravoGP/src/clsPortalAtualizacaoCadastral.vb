' Handles a person's registration data for a portal, keyed by CPF and portal instance. It returns
' lookup lists and per-instance field settings, reads a pending PORTAL_PESSOA row or falls back to
' the person's data in the company database, and on submission replaces that row and its attached
' files. Callers pass inputs in a parDados clsContainer and receive results in parRetorno.
' CarregarParametrosPortal sets the dismissal cutoff that the employment queries filter on.
' zzzAbreBancoEmpresa sets the company database handle and the glfUser prefix that later queries
' use. EnviarCadastro runs its deletes and inserts between supBeginTrans and supCommitTrans.
Imports System.Runtime.InteropServices
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports SULibrary
Imports SULibrary.modSUSQL
Imports SULibrary.modSULIB

''' <summary>
''' ProgId exposes the class to COM clients under this name, so renaming it breaks late-bound
''' creation by callers that use the string.
''' </summary>
<ProgId("JalbeniaGP.clsPortalAtualizacaoCadastral"), _
VBLibrary.VB6Object("JalbeniaGP.clsPortalAtualizacaoCadastral")> _
Public Class clsPortalAtualizacaoCadastral

    ''' <summary>
    ''' Cutoff for dismissed employees, kept as text. CarregarParametrosPortal resets it to its
    ''' default and may replace it with DT_CONSIDERADEMITIDOS. The employment queries in
    ''' AtualizaCdEmpresaPortalPessoa and CarregarDadosPessoaOriginal reject contracts whose
    ''' rescission falls before it. It stays empty until CarregarParametrosPortal runs, so those
    ''' queries must follow that call.
    ''' </summary>
    Dim glfDataLimiteDemitidos As String = ""
    ''' <summary>
    ''' Helper whose zzzAbreBancoEmpresa call receives glfDataBaseEmpresa and glfUser; the code
    ''' reads both right after the call, so it relies on the call setting them.
    ''' </summary>
    Dim glfGPComandos As New GPComandos
    ''' <summary>
    ''' Company database opened by the last zzzAbreBancoEmpresa call. It persists across calls on
    ''' this instance, and BuscarDsCurso depends on that because it queries this handle without
    ''' opening it.
    ''' </summary>
    Dim glfDataBaseEmpresa As DAODatabase
    ''' <summary>
    ''' Set by zzzAbreBancoEmpresa and spliced into queries as the prefix of three-part names such
    ''' as glfUser.dbo.EMPRESA, so statements run on glbDatabaseGP can read the company tables.
    ''' CarregarDadosPessoaOriginal skips its second stage when this is empty.
    ''' </summary>
    Dim glfUser As String = ""


    Private FieldAutenticarUsuario As clsPortalAutenticarUsuario

    ''' <summary>
    ''' Created on first use and then reused. EnviarCadastro reaches it only for submissions whose
    ''' IN_STATUS is 5.
    ''' </summary>
    Private ReadOnly Property AutenticarUsuario() As clsPortalAutenticarUsuario
        Get
            If FieldAutenticarUsuario Is Nothing Then
                FieldAutenticarUsuario = New clsPortalAutenticarUsuario()
            End If
            Return FieldAutenticarUsuario
        End Get
    End Property

    Private fieldPortalServidor As clsPortalServidor
    ''' <summary>
    ''' Created on first read and kept for the lifetime of this instance.
    ''' </summary>
    Private ReadOnly Property PortalServidor() As clsPortalServidor
        Get
            If fieldPortalServidor Is Nothing Then
                fieldPortalServidor = New clsPortalServidor
            End If
            Return fieldPortalServidor
        End Get
    End Property

#Region "Exibir termos de uso"

    ''' <summary>
    ''' Answers whether the terms-of-use screen should appear. IN_EXIBE_TERMO in parRetorno becomes
    ''' S when the PORTAL_USUARIO_SENHA row for this CPF and instance holds 1. It becomes N when the
    ''' row holds another value or no row exists. After AceitarTermoUso sets the stored flag to 0,
    ''' this returns N.
    ''' </summary>
    Public Sub ExibirTermoUso(ByVal parDados As SULibrary.clsContainer, _
                              ByVal parRetorno As SULibrary.clsContainer)
        Dim aux As New SULibrary.clsContainer
        Dim idInstancia As Integer = parDados.FieldByName("ID_INSTANCIA").AsInteger
        Dim cpf As String = parDados.FieldByName("CPF").AsString

        Dim sql As String

        sql = "          SELECT IN_EXIBE_TERMO FROM PORTAL_USUARIO_SENHA "

        ' The output column is declared before the lookup so that both branches below can assign
        ' it.
        parRetorno.AddField("IN_EXIBE_TERMO", enuContainerDataType.ctChar)

        ' NM_USUARIO holds the CPF as text. Single quotes in it are doubled so the value stays one
        ' SQL literal, e.g. a'b becomes 'a''b'.
        sql += "  WHERE NM_USUARIO = '" & Replace(cpf, "'", "''") & "'"
        sql += "    AND ID_INSTANCIA = " & idInstancia
        ' LoadFromSQL reports failure by returning False, and LancaExcecaoSQL is called in that
        ' case; the same pattern recurs throughout the class.
        If Not aux.LoadFromSQL(sql, glbDatabaseGP, 0, False) Then
            LancaExcecaoSQL()
        End If

        ' A found row lets the stored flag decide; no row falls to the N branch below.
        If Not aux.EOF Then
            ' The loaded value is compared with 1 through VB conversion, so a stored 0 gives N.
            If aux.FieldByName("IN_EXIBE_TERMO").Value = 1 Then
                parRetorno.FieldByName("IN_EXIBE_TERMO").AsString = "S"
            Else
                parRetorno.FieldByName("IN_EXIBE_TERMO").AsString = "N"
            End If
        Else
            parRetorno.FieldByName("IN_EXIBE_TERMO").AsString = "N"
        End If

        aux = Nothing
    End Sub
#End Region

#Region "Tipo de logradouro"

    ''' <summary>
    ''' Loads street-type codes and names from TipoLogradouro straight into parRetorno, ordered by
    ''' code.
    ''' </summary>
    Public Sub BuscarTipoLogradouro(ByVal parRetorno As SULibrary.clsContainer)
        Dim strSQL As String

        strSQL = "SELECT cdTipoLogradouro , nmTipoLogradouro FROM TipoLogradouro ORDER BY cdTipoLogradouro"
        If Not parRetorno.LoadFromSQL(strSQL, glbDatabaseGP, 0, False) Then
            LancaExcecaoSQL()
        End If
    End Sub
#End Region

#Region "Cursos"
    ''' <summary>
    ''' Lists course levels (cdNivel, dsNivel) for one grade, sorted by description. The company
    ''' chosen by CdEmpresa is opened first so glfUser can point the subquery at that company's
    ''' EMPRESA.cdEventoInstrucao. Only levels of the occurrence given in cdOcorrencia are returned,
    ''' and those codes match the ones BuscarGrauInstrucao returns.
    ''' </summary>
    Public Sub BuscarCursos(ByVal parDados As SULibrary.clsContainer, ByVal parRetorno As SULibrary.clsContainer)
        Dim sql As String = ""
        ' The code is narrowed to Int16, so a company code above 32767 overflows at this
        ' assignment.
        Dim cdEmpresa As Int16 = parDados.FieldByName("CdEmpresa").AsInteger
        Dim NrCPF As String = parDados.FieldByName("CPF").AsString

        ' Raises when the company database cannot be opened. Without this step glfUser would be
        ' empty or left from an earlier company, and the subquery would read another EMPRESA
        ' table.
        If Not glfGPComandos.zzzAbreBancoEmpresa(cdEmpresa, glfDataBaseEmpresa, glfUser) Then
            LancaExcecao("Não foi possível abrir o banco da empresa")
        End If

        sql = "         SELECT cdNivel,dsNivel FROM EventoOcorrenciaNivel"
        sql += " WHERE cdEvento = (SELECT cdEventoInstrucao FROM " & glfUser & ".dbo.EMPRESA)"
        ' Val turns the text into a number and stops at the first character it cannot read. So 12
        ' stays 12, 12a becomes 12, and an empty value becomes 0.
        sql += "  AND cdOcorrencia = " & Val(parDados.Fields("cdOcorrencia").AsString)
        sql += " ORDER BY dsNivel  "

        ' The query runs on glbDatabaseGP; only the EMPRESA subquery reaches into the company
        ' database.
        If Not parRetorno.LoadFromSQL(sql, glbDatabaseGP, 0, False) Then
            LancaExcecaoSQL()
        End If

    End Sub
#End Region

#Region "Grau de instrução"
    ''' <summary>
    ''' Lists the occurrences (codes and descriptions) of the instruction event named in the
    ''' company's EMPRESA row, ordered by code. The company database is opened first to obtain
    ''' glfUser.
    ''' </summary>
    Public Sub BuscarGrauInstrucao(ByVal parDados As SULibrary.clsContainer, ByVal parRetorno As SULibrary.clsContainer)
        Dim sql As String = ""
        Dim cdEmpresa As Int16 = parDados.FieldByName("CdEmpresa").AsInteger
        Dim NrCPF As String = parDados.FieldByName("CPF").AsString

        If Not glfGPComandos.zzzAbreBancoEmpresa(cdEmpresa, glfDataBaseEmpresa, glfUser) Then
            LancaExcecao("Não foi possível abrir o banco da empresa")
        End If

        sql = "         SELECT cdOcorrencia,dsOcorrencia FROM EventoOcorrencia"
        ' The subquery takes cdEventoInstrucao from the company's EMPRESA table and expects that
        ' table to yield a single value.
        sql += " WHERE cdEvento = (SELECT cdEventoInstrucao FROM " & glfUser & ".dbo.EMPRESA)"
        sql += " ORDER BY cdOcorrencia "

        If Not parRetorno.LoadFromSQL(sql, glbDatabaseGP, 0, False) Then
            LancaExcecaoSQL()
        End If

    End Sub
#End Region

#Region "Tipo de visto"
    ''' <summary>
    ''' Returns code/description pairs for the eSocial field named classTrabEstrang by joining
    ''' eSocial_Campo to its items. No ORDER BY is given, so row order is whatever the server
    ''' returns.
    ''' </summary>
    Public Sub BuscarTipoVisto(ByVal parRetorno As SULibrary.clsContainer)
        Dim strSQL As String

        strSQL = "         SELECT eSocial_CampoItem.CD_ITEM,eSocial_CampoItem.DS_ITEM"
        strSQL = strSQL & "  FROM eSocial_Campo"
        strSQL = strSQL & " INNER JOIN eSocial_CampoItem on eSocial_CampoItem.ID_CAMPO = eSocial_Campo.ID"
        strSQL = strSQL & " WHERE NM_CAMPO = 'classTrabEstrang'"

        If Not parRetorno.LoadFromSQL(strSQL, glbDatabaseGP, 0, False) Then
            LancaExcecaoSQL()
        End If
    End Sub
#End Region

#Region "Nacionalidade"
    ''' <summary>
    ''' Lists nationalities with the InNacionalidadeBrasileira flag. EhBrasileiro tests the same
    ''' flag for S when deciding whether foreign-document fields are cleared.
    ''' </summary>
    Public Sub BuscarNacionalidade(ByVal parRetorno As SULibrary.clsContainer)
        Dim strSQL As String
        strSQL = "SELECT CdNacionalidade,DsNacionalidade,InNacionalidadeBrasileira FROM Nacionalidade"
        If Not parRetorno.LoadFromSQL(strSQL, glbDatabaseGP, 0, False) Then
            LancaExcecaoSQL()
        End If
    End Sub
#End Region

#Region "AceitarTermoUso"
    ''' <summary>
    ''' Records acceptance of the terms by setting IN_EXIBE_TERMO to 0 for this CPF and instance,
    ''' which makes ExibirTermoUso answer N afterwards. parRetorno is not filled.
    ''' </summary>
    Public Sub AceitarTermoUso(ByVal parDados As SULibrary.clsContainer, ByVal parRetorno As SULibrary.clsContainer)
        Dim sql As String
        Dim auxIdInstancia As Int16 = parDados.FieldByName("ID_INSTANCIA").AsInteger
        Dim auxCpf As String = parDados.FieldByName("CPF").AsString


        sql = "UPDATE PORTAL_USUARIO_SENHA"
        sql = sql & " SET IN_EXIBE_TERMO = 0"
        sql = sql & " WHERE ID_INSTANCIA = " & auxIdInstancia
        ' Here the CPF is delimited with double quotes, so embedded double quotes are doubled
        ' instead of single quotes.
        sql = sql & " AND NM_USUARIO = """ & Replace(auxCpf, """", """""") & """"
        ExecutaSQLBancoGP(sql)
    End Sub
#End Region

    ''' <summary>
    ''' Decides whether a status notice is shown. IN_STATUS in parRetorno stays empty unless the
    ''' PORTAL_PESSOA row exists and its IN_EXIBE_AVISO_STATUS is 1. DS_OBSERVACAO is copied only
    ''' for status 4. AceitarAvisoStatusCadastral turns the flag off.
    ''' </summary>
    Public Sub ExibirAvisoStatusCadastral(ByVal parDados As SULibrary.clsContainer, _
                                          ByVal parRetorno As SULibrary.clsContainer)

        Dim aux As New SULibrary.clsContainer

        Dim idInstancia As Int16 = parDados.FieldByName("ID_INSTANCIA").AsInteger
        Dim cpf As String = parDados.FieldByName("CPF").AsString


        parRetorno.AddField("IN_STATUS", enuContainerDataType.ctChar)
        parRetorno.AddField("DS_OBSERVACAO", enuContainerDataType.ctChar)

        ' NR_CPF is compared as a number, so the CPF text goes through Val. Leading zeros drop
        ' out, e.g. 01234567890 becomes 1234567890, and reading stops at the first character Val
        ' cannot parse.
        If Not aux.LoadFromSQL("SELECT IN_STATUS, DS_OBSERVACAO, IN_EXIBE_AVISO_STATUS FROM PORTAL_PESSOA WHERE NR_CPF = " & Val(cpf) & " AND  ID_INSTANCIA = " & idInstancia, glbDatabaseGP, 0, False) Then
            LancaExcecaoSQL()
        End If

        ' Blank by default, so a missing row or a disabled notice returns an empty status.
        parRetorno.FieldByName("IN_STATUS").Value = ""

        If Not aux.EOF AndAlso aux.FieldByName("IN_EXIBE_AVISO_STATUS").AsInteger = 1 Then
            parRetorno.FieldByName("IN_STATUS").Value = aux.FieldByName("IN_STATUS").AsString
            ' The status is held as text and compared with the number 4 through VB conversion, so
            ' the text 4 matches.
            If parRetorno.FieldByName("IN_STATUS").Value = 4 Then
                parRetorno.FieldByName("DS_OBSERVACAO").Value = aux.FieldByName("DS_OBSERVACAO").AsString
            End If
        End If

        aux = Nothing

    End Sub


    ''' <summary>
    ''' Sets IN_EXIBE_AVISO_STATUS to 0 for this CPF and instance, so ExibirAvisoStatusCadastral
    ''' stops returning a status. parRetorno is untouched.
    ''' </summary>
    Public Sub AceitarAvisoStatusCadastral(ByVal parDados As SULibrary.clsContainer, _
                                          ByVal parRetorno As SULibrary.clsContainer)
        Dim strSQL As String

        Dim auxIdInstancia As Integer = parDados.FieldByName("ID_INSTANCIA").AsInteger
        Dim auxCpf As String = parDados.FieldByName("CPF").AsString

        strSQL = "UPDATE PORTAL_PESSOA"
        strSQL = strSQL & " SET IN_EXIBE_AVISO_STATUS = 0"
        strSQL = strSQL & " WHERE NR_CPF = " & Val(auxCpf)
        strSQL = strSQL & " AND ID_INSTANCIA = " & auxIdInstancia

        ExecutaSQLBancoGP(strSQL)
    End Sub

#Region "Listar"

    ''' <summary>
    ''' Lists the instance's entries whose catalog code CD_CAMPO_DB is 0, with their required and
    ''' attachment flags. ID_CAMPO is the group, subgroup and field codes converted to text and
    ''' concatenated. Group 1, subgroup 2 and field 0 give 120.
    ''' </summary>
    Public Sub ListarSecoes(ByVal parDados As SULibrary.clsContainer, _
                            ByVal parRetorno As SULibrary.clsContainer)

        Dim sql As String

        sql = "         SELECT RTRIM(CONVERT(VARCHAR(5), PCC.CD_GRUPO) + CONVERT(VARCHAR(5),PCC.CD_SUBGRUPO) +  CONVERT(VARCHAR(5), PCC.CD_CAMPO_DB)) AS ID_CAMPO"
        Dim idInstancia As Integer = parDados.Fields("ID_INSTANCIA").AsInteger
        sql += "      ,PCCI.IN_OBRIGATORIO"
        sql += "      ,PCCI.IN_EXIGE_ANEXO"
        sql += "  FROM PORTAL_CAMPOBASEDADOS_CAMPO_INSTANCIA PCCI"
        sql += " INNER JOIN PORTAL_CAMPOBASEDADOS_CAMPO PCC ON  PCC.ID = PCCI.ID_PORTAL_CAMPOBASEDADOS_CAMPO"
        ' The CD_CAMPO_DB = 0 condition sits in the join; with an INNER JOIN it filters the same
        ' way a WHERE clause would.
        sql += "                                                AND PCC.CD_CAMPO_DB = 0"
        sql += " WHERE PCCI.ID_INSTANCIA = " & idInstancia
        ' ID_CAMPO is text, so ordering is by characters, not by value: 1100 sorts before 120.
        sql += " ORDER BY ID_CAMPO"

        If Not parRetorno.LoadFromSQL(sql, glbDatabaseGP, 0, False) Then
            LancaExcecaoSQL()
        End If

    End Sub

    ''' <summary>
    ''' Uses the same ID_CAMPO scheme as ListarSecoes but drops the CD_CAMPO_DB filter. Rows with
    ''' code 0 therefore appear alongside the other fields, each with its IN_OBRIGATORIO flag.
    ''' </summary>
    Public Sub ListarCampos(ByVal parDados As SULibrary.clsContainer, _
                            ByVal parRetorno As SULibrary.clsContainer)

        Dim sql As String

        sql = "         SELECT RTRIM(CONVERT(VARCHAR(5), PCC.CD_GRUPO) + CONVERT(VARCHAR(5),PCC.CD_SUBGRUPO) +  CONVERT(VARCHAR(5), PCC.CD_CAMPO_DB)) AS ID_CAMPO, PCCI.IN_OBRIGATORIO"
        Dim idInstancia As Integer = parDados.Fields("ID_INSTANCIA").AsInteger
        sql += "  FROM PORTAL_CAMPOBASEDADOS_CAMPO_INSTANCIA PCCI"
        sql += " INNER JOIN PORTAL_CAMPOBASEDADOS_CAMPO PCC ON  PCC.ID = PCCI.ID_PORTAL_CAMPOBASEDADOS_CAMPO"
        sql += " WHERE PCCI.ID_INSTANCIA = " & idInstancia
        sql += " ORDER BY ID_CAMPO"

        If Not parRetorno.LoadFromSQL(sql, glbDatabaseGP, 0, False) Then
            LancaExcecaoSQL()
        End If

    End Sub

    ''' <summary>
    ''' Returns only the instance's fields whose IN_VISIVEL is 0, keyed by the same concatenated
    ''' ID_CAMPO as ListarCampos.
    ''' </summary>
    Public Sub ListarCamposInvisiveis(ByVal parDados As SULibrary.clsContainer, _
                           ByVal parRetorno As SULibrary.clsContainer)

        Dim sql As String

        sql = "         SELECT RTRIM(CONVERT(VARCHAR(5), PCC.CD_GRUPO) + CONVERT(VARCHAR(5),PCC.CD_SUBGRUPO) +  CONVERT(VARCHAR(5), PCC.CD_CAMPO_DB)) AS ID_CAMPO, PCCI.IN_VISIVEL"
        Dim idInstancia As Integer = parDados.Fields("ID_INSTANCIA").AsInteger
        sql += "  FROM PORTAL_CAMPOBASEDADOS_CAMPO_INSTANCIA PCCI"
        sql += " INNER JOIN PORTAL_CAMPOBASEDADOS_CAMPO PCC ON  PCC.ID = PCCI.ID_PORTAL_CAMPOBASEDADOS_CAMPO"
        sql += " WHERE PCCI.ID_INSTANCIA = " & idInstancia
        sql += "   AND PCCI.IN_VISIVEL = 0"
        sql += " ORDER BY ID_CAMPO"

        If Not parRetorno.LoadFromSQL(sql, glbDatabaseGP, 0, False) Then
            LancaExcecaoSQL()
        End If

    End Sub

    Public Sub ListarCamposObrigatorios(ByVal parDados As SULibrary.clsContainer, _
                                         ByVal parRetorno As SULibrary.clsContainer)

    End Sub

    Public Sub ListarSecoesObrigatorias(ByVal parDados As SULibrary.clsContainer, _
                                         ByVal parRetorno As SULibrary.clsContainer)

    End Sub

#End Region

    ''' <summary>
    ''' Extracts one stored attachment for download. It finds the person's PORTAL_PESSOA ID, selects
    ''' the file of section type ARQ_IDSECAO, and hands its SB_ARQUIVO content and a target path to
    ''' supLeArquivoBanco. It then returns that path and the stored extension.
    ''' </summary>
    Public Sub BuscarDownloadAnexo(ByVal parDados As SULibrary.clsContainer, _
                                   ByVal parRetorno As SULibrary.clsContainer)
        Dim idInstancia As Integer = parDados.FieldByName("ID_INSTANCIA").AsInteger
        Dim NrCPF As String = parDados.FieldByName("CPF").AsString
        Dim Sql As String
        Dim line As String
        Dim caminho_arquivo_temp As String = parDados.FieldByName("CAMINHO_ARQUIVO_TEMP").AsString
        Dim idPessoa As Integer
        Dim idSecao As Integer = parDados.FieldByName("ARQ_IDSECAO").AsInteger
        Dim rstPessoaArquivo As DAORecordset


        Sql = "         SELECT NM_ARQUIVO,SB_ARQUIVO,DS_EXTENSAO "

        ' The portal person ID links PORTAL_PESSOA_ARQUIVO rows to the person for this CPF and
        ' instance.
        idPessoa = BuscarIDPessoaPortal(idInstancia, NrCPF)

        Sql &= "  FROM PORTAL_PESSOA_ARQUIVO "
        Sql &= " WHERE ID_INSTANCIA = " & idInstancia
        Sql &= "   AND ID_PORTAL_PESSOA = " & idPessoa
        Sql &= "   AND TP_ARQUIVO = " & idSecao

        ' Values below are read from the recordset's current row right after opening. When several
        ' files share the section type, only that first row is used.
        If Not supCreateRecordset(Sql, 0, Nothing, glbDatabaseGP, TipoRecordset.dbOpenDynaset, glbPlataforma, rstPessoaArquivo) Then
            LancaExcecaoSQL()
        End If

        ' The target path is the directory BuscarDiretorioArquivo derives from the caller's temp
        ' path, followed directly by the stored file name; no separator is added here.
        line = BuscarDiretorioArquivo(caminho_arquivo_temp) & rstPessoaArquivo("NM_ARQUIVO").Value

        ' supLeArquivoBanco receives the target path and the SB_ARQUIVO field; the same path is
        ' then returned as CAMINHO_ARQUIVO_TEMP.
        supLeArquivoBanco(line, rstPessoaArquivo("SB_ARQUIVO"))

        parRetorno.Fields("CAMINHO_ARQUIVO_TEMP").AsString = line
        parRetorno.Fields("ARQ_TIPO").AsString = rstPessoaArquivo("DS_EXTENSAO").Value
    End Sub

#Region "Retornar cadastro"

    ''' <summary>
    ''' Finds the company of the person's most relevant contract and writes it into PORTAL_PESSOA.
    ''' Contracts are limited to companies whose CNPJ (tpInscricao 1) is listed for the instance and
    ''' whose rescission is not before glfDataLimiteDemitidos. A missing rescission counts as a
    ''' far-future date, so open contracts sort first, then later admissions. Example: with one
    ''' ended and one open contract, the open one's cdEmpresa is taken; with two open, the later
    ''' admission wins.
    ''' </summary>
    Private Function AtualizaCdEmpresaPortalPessoa(ByVal parNrCPF As String, parIdInstancia As Int16) As Int16

        Dim SQl As String

        Dim TempCdEmpresa As Int16

        SQl = "SELECT F.cdEmpresa, F.DtAdmissao, F.dtRescisao,COALESCE (F.dtrescisao,'12/31/2999') AS rescisao "

        Dim auxSql As New SULibrary.clsContainer

        SQl &= " FROM GPview_eSocial_EmpresaFuncionario F"
        SQl &= " INNER JOIN GPview_eSocial_EmpresaPessoa P ON (p.cdempresa = f.cdempresa AND P.cdPessoa = F.cdPessoa AND  P.tpInscricao =  F.tpInscricao AND P.NrInscricao = F.NrInscricao)"
        SQl &= " WHERE F.tpInscricao = 1 "

        SQl &= " AND F.NrInscricao in (SELECT INST_CNPJ.NR_INSCRICAO "
        SQl &= "                         FROM PORTAL_INSTANCIA INST"
        SQl &= "                        INNER JOIN PORTAL_INSTANCIA_CNPJ INST_CNPJ on INST_CNPJ.ID_INSTANCIA = INST.ID"
        SQl &= "                        WHERE INST.ID = " & parIdInstancia & ")"

        SQl &= " AND P.NrCpf = " & Val(parNrCPF)
        ' The cutoff comes from glfDataLimiteDemitidos, so CarregarParametrosPortal must have run.
        ' It is reformatted month first and delimited with #.
        SQl &= " AND COALESCE(F.dtRescisao,'12/31/2999') >= #" & Format6(glfDataLimiteDemitidos, "MM/DD/YYYY", 0, 0) & "#"

        ' rescisao is the COALESCE alias, which makes open contracts sort as the latest.
        SQl &= " ORDER  BY rescisao DESC, F.dtadmissao DESC"

        auxSql.LoadFromSQL(SQl, glbDatabaseGP, 0, False)

        ' The first row after sorting decides the company.
        auxSql.MoveFirst()

        TempCdEmpresa = auxSql.Fields("cdEmpresa").AsInteger

        ' Persists the company so later reads of the PORTAL_PESSOA row find it set.
        SQl = "         UPDATE PORTAL_PESSOA"
        SQl &= "   SET cdEmpresa = " & TempCdEmpresa
        SQl &= " WHERE NR_CPF = " & Val(parNrCPF)

        ExecutaSQLBancoGP(SQl)

        Return TempCdEmpresa
    End Function


    ''' <summary>
    ''' Returns the person's registration for the portal form. A PORTAL_PESSOA row for this CPF and
    ''' instance with status 1, 2, 4 or 5 is read, with columns renamed to the form's field names.
    ''' With no such row, the current data from the company database is loaded instead and
    ''' POSSUI_IMAGEM is N. For a pending row, a zero company is resolved and saved, and stored
    ''' attachments are listed in the nested CONTAINER_ARQUIVOS container.
    ''' </summary>
    Public Sub RetornarCadastro(ByVal parDados As SULibrary.clsContainer, _
                                ByVal parRetorno As SULibrary.clsContainer)

        Dim rstPessoaArquivo As DAORecordset
        Dim sql As String = "SELECT "

        Dim idInstancia As Integer = parDados.FieldByName("ID_INSTANCIA").AsInteger
        Dim NrCPF As String = parDados.FieldByName("CPF").AsString
        Dim caminho_arquivo_temp As String = parDados.FieldByName("CAMINHO_ARQUIVO_TEMP").AsString


        ' Loads the dismissal cutoff before AtualizaCdEmpresaPortalPessoa, which reads it without
        ' loading it.
        CarregarParametrosPortal(idInstancia)

        sql = sql & " PP.IN_STATUS AS IN_STATUS, "
        sql = sql & " PP.cdEmpresa, "
        sql = sql & " PP.cdPessoa AS CD_PESSOA, "
        sql = sql & " PP.nmPessoa AS NOMECOMPLETO, "
        sql = sql & " PP.dsApelido AS APELIDO, "
        sql = sql & " PP.nmPai AS NOMEPAI, "
        sql = sql & " PP.nmMae AS NOMEMAE, "
        sql = sql & " PP.TipoSanguineo AS TIPOSANGUINEO, "
        sql = sql & " PP.FatorRh AS FATORRH, "
        sql = sql & " PP.CdEstadoCivil AS ESTADOCIVIL, "
        sql = sql & " PP.nmCartorio AS NOMECARTORIO, "
        sql = sql & " PP.nrRegistro AS NUMEROREGISTRO, "
        sql = sql & " PP.nrLivro AS IDENTIFICACAOLIVRO, "
        sql = sql & " PP.nrFolha AS NUMEROFOLHA, "
        sql = sql & " PP.DS_CIDADE_NASCIMENTO AS CIDADENASCIMENTO, "
        sql = sql & " PP.dtRegistro AS DATAENTRADACERTIDAO, "
        sql = sql & " PP.SG_UF AS ESTADO, "
        sql = sql & " PP.NM_MUNICIPIO AS CIDADE, "
        sql = sql & " PP.NM_LOGRADOURO AS ENDERECO, "
        sql = sql & " PP.NR_ENDERECO AS NUMERO, "
        sql = sql & " PP.DS_COMPLEMENTO AS COMPLEMENTO, "
        sql = sql & " PP.NM_BAIRRO AS BAIRRO, "
        sql = sql & " PP.NR_CEP AS CEP, "
        ' The phone text is the last two characters of NrDDD, a dash, and NrFone: NrDDD 011 and
        ' NrFone 12345678 give 11-12345678. In SQL Server, a NULL in either part makes the result
        ' NULL under the default concatenation setting.
        sql = sql & " RIGHT(PP.NrDDD, 2) + '-' + PP.NrFone AS TELEFONERESIDENCIAL, "
        sql = sql & " PP.nrCelular AS TELEFONECELULAR, "
        sql = sql & " PP.nrTelefoneRecado AS TELEFONERECADO, "
        sql = sql & " PP.EMail AS EMAILCOMERCIAL, "
        sql = sql & " PP.EmailPessoal AS EMAILPESSOAL, "
        sql = sql & " PP.NrCarteiraProf AS NUMEROCPTS, "
        sql = sql & " PP.NrSerieCarteiraProf AS SERIECTPS, "
        sql = sql & " PP.SgEstadoCarteira AS UFCTPS, "
        sql = sql & " PP.DtExpedicaoCartProf AS DATAEXPEDICAOCTPS, "
        sql = sql & " PP.NrPis AS NUMEROPIS, "
        sql = sql & " PP.DtCadastroPisPasep AS DATACADASTROPIS, "
        sql = sql & " PP.NrIdentidade AS NUMERORG, "
        sql = sql & " PP.NmOrgaoIdentidade AS ORGAORG, "
        sql = sql & " PP.SgEstadoIdentidade AS UFRG, "
        sql = sql & " PP.DtExpedicaoIdentidade AS DATAEXPEDICAORG, "
        sql = sql & " PP.NrTituloEleitoral AS NUMEROTITULO, "
        sql = sql & " PP.NrZonaEleitoral AS ZONATITULO, "
        sql = sql & " PP.NrSecaoEleitoral AS SECAOTITULO, "
        sql = sql & " PP.dtEmissaoEleitoral AS DATAEMISSAOTITULO, "
        sql = sql & " PP.NM_MUNICIPIO_ELEITOR AS CIDADETITULO, "
        sql = sql & " PP.SG_UF_ELEITOR AS UFTITULO, "
        sql = sql & " PP.NrCarteiraReservista AS NUMERORESERVISTA, "
        sql = sql & " PP.nrSerieCartReservista AS SERIERESERVISTA, "
        sql = sql & " PP.CategoriaReservista AS CATEGORIARESERVISTA, "
        sql = sql & " PP.dtEmissaoCartReservista AS DATEEMISSAORESERVISTA, "
        sql = sql & " PP.NM_MUNICIPIO_RESERVISTA AS CIDADERESERVISTA, "
        sql = sql & " PP.SG_UF_RESERVISTA AS UFRESERVISTA, "
        sql = sql & " PP.NrCarteiraHabilitacao AS NUMEROCNH, "
        sql = sql & " PP.dsCategoriaHabilitacao AS CATEGORIACNH, "
        sql = sql & " PP.DtValidadeHabilitacao AS DATAVALIDADECNH, "
        sql = sql & " PP.dtEmissaoCartHabilitacao AS DATAEMISSAOCNH, "
        sql = sql & " PP.DS_GRAUINSTRUCAO AS GRAUFORMACAO, "
        sql = sql & " PP.DS_CURSOINSTRUCAO, "
        sql = sql & " PP.DT_CONCLUSAO_INSTRUCAO AS DATACONCLUSAOFORMACAO, "
        sql = sql & " PP.TpSexo AS TIPOSEXO, "
        ' inCertidao comes back as 0 when NULL.
        sql = sql & " coalesce(PP.inCertidao, 0) AS inCertidao, "
        sql = sql & " PP.CDREGIMECASAMENTO AS CD_REGIME_CASAMENTO,"
        sql = sql & " PP.cdUFCNH AS UFCNH,"
        sql = sql & " PP.NrRegistroOC,"
        sql = sql & " PP.DsOrgaoEmissorOC,"
        sql = sql & " PP.DtExpedicaoOC,"
        sql = sql & " PP.DtValidadeOC,"
        sql = sql & " PP.cdRacaCor,"
        sql = sql & " PP.CdDeficiente,"
        sql = sql & " PP.cdTipoDeficiencia,"
        sql = sql & " PP.DsObservacaoDeficiencia,"
        sql = sql & " PP.cd_TipoLogradouro,"
        sql = sql & " PP.CdNacionalidade,"
        sql = sql & " PP.DtAnoChegada,"
        sql = sql & " PP.tpVistoEstrangeiro,"
        sql = sql & " PP.NrIdentidadeEstrangeiro,"
        sql = sql & " PP.DtValidadeIdentEstrang,"
        sql = sql & " PP.NmOrgaoEmissorRNE,"
        sql = sql & " PP.DtExpedicaoRNE,"
        sql = sql & " PP.NrCartProfEstrangeiro,"
        sql = sql & " PP.DtValidadeCartProfEstrang,"
        sql = sql & " PP.DtExpedCartProfEstrang,"
        sql = sql & " PP.NrSerieCartProfEstrang,"
        sql = sql & " PP.CD_GRAUINSTRUCAO, "
        sql = sql & " PP.CD_CURSOINSTRUCAO, "

        sql = sql & " PP.DtPrimeiraCNH,"

        sql = sql & " PP.ID"
        sql = sql & " FROM "
        sql = sql & " PORTAL_PESSOA PP"
        sql = sql & " WHERE "
        sql = sql & " PP.NR_CPF = " & Val(NrCPF) & " AND "
        sql = sql & " PP.ID_INSTANCIA = " & idInstancia & " AND "
        ' Rows with any other status are treated as absent, and the form is then filled from the
        ' company data.
        sql = sql & " PP.IN_STATUS in (1, 2, 5, 4)"

        If Not parRetorno.LoadFromSQL(sql, glbDatabaseGP, 0, False) Then
            LancaExcecaoSQL()
        End If

        ' Extra output fields are added after the load. POSSUI_IMAGEM is set on each return path
        ' below, while CONTAINER_ARQUIVOS receives a container only when files exist.
        parRetorno.AddField("POSSUI_IMAGEM", enuContainerDataType.ctChar)
        parRetorno.AddField("CONTAINER_ARQUIVOS", enuContainerDataType.ctAggregate)

        ' No matching row was loaded.
        If parRetorno.Count <= 0 Then
            CarregarDadosPessoaOriginal(parDados, parRetorno)
            parRetorno.FieldByName("POSSUI_IMAGEM").AsString = "N"
            Exit Sub
        End If

        ' A pending row saved without a company gets one from the contract lookup. The value is
        ' both written to the database and returned to the caller.
        If parRetorno.Fields("cdEmpresa").AsInteger = 0 Then
            parRetorno.Fields("cdEmpresa").AsInteger = AtualizaCdEmpresaPortalPessoa(NrCPF, idInstancia)
        End If


        sql = "SELECT TP_ARQUIVO AS ARQ_IDSECAO"
        sql &= " , NM_ARQUIVO AS ARQ_NOME"
        sql &= " , DS_EXTENSAO AS ARQ_TIPO"
        sql &= " , NR_SIZE AS ARQ_TAMANHO"
        sql &= " , DT_ARQUIVO AS ARQ_DATA_CRIACAO"
        sql &= " , SB_ARQUIVO"
        sql &= " FROM PORTAL_PESSOA_ARQUIVO"
        ' Files are tied to the ID of the row just loaded.
        sql &= " WHERE ID_PORTAL_PESSOA = " & parRetorno.Fields("ID").AsInteger
        sql &= " AND ID_INSTANCIA = " & idInstancia

        ' A dynaset is opened so the loop below can walk the rows with MoveNext.
        If Not supCreateRecordset(sql, 0, Nothing, glbDatabaseGP, TipoRecordset.dbOpenDynaset, glbPlataforma, rstPessoaArquivo) Then
            LancaExcecaoSQL()
        End If

        ' The nested container is created only when at least one file exists; otherwise
        ' CONTAINER_ARQUIVOS stays unset and POSSUI_IMAGEM is N.
        If Not rstPessoaArquivo.EOF Then
            parRetorno.Fields("CONTAINER_ARQUIVOS").AsObject = New SULibrary.clsContainer
            parRetorno.FieldByName("POSSUI_IMAGEM").AsString = "S"

            ' Column layout of the nested container: ARQ_IDSECAO and ARQ_TAMANHO are integers, the
            ' rest are text.
            parRetorno.Fields("CONTAINER_ARQUIVOS").AsObject.AddField("ARQ_IDSECAO", enuContainerDataType.ctLongInteger)
            parRetorno.Fields("CONTAINER_ARQUIVOS").AsObject.AddField("ARQ_NOME", enuContainerDataType.ctChar)
            parRetorno.Fields("CONTAINER_ARQUIVOS").AsObject.AddField("ARQ_TIPO", enuContainerDataType.ctChar)
            parRetorno.Fields("CONTAINER_ARQUIVOS").AsObject.AddField("ARQ_TAMANHO", enuContainerDataType.ctLongInteger)
            parRetorno.Fields("CONTAINER_ARQUIVOS").AsObject.AddField("ARQ_DATA_CRIACAO", enuContainerDataType.ctChar)
            parRetorno.Fields("CONTAINER_ARQUIVOS").AsObject.AddField("CAMINHO_ARQUIVO_TEMP", enuContainerDataType.ctChar)

            Dim nomeArquivo As String

            ' One Insert per stored file copies its metadata. The SB_ARQUIVO content is not
            ' copied; BuscarDownloadAnexo reads it separately.
            While Not rstPessoaArquivo.EOF()

                parRetorno.Fields("CONTAINER_ARQUIVOS").AsObject.Insert()
                parRetorno.Fields("CONTAINER_ARQUIVOS").AsObject("ARQ_IDSECAO").AsInteger = rstPessoaArquivo("ARQ_IDSECAO").Value
                parRetorno.Fields("CONTAINER_ARQUIVOS").AsObject("ARQ_NOME").AsString = rstPessoaArquivo("ARQ_NOME").Value
                parRetorno.Fields("CONTAINER_ARQUIVOS").AsObject("ARQ_TIPO").AsString = rstPessoaArquivo("ARQ_TIPO").Value
                parRetorno.Fields("CONTAINER_ARQUIVOS").AsObject("ARQ_TAMANHO").AsInteger = rstPessoaArquivo("ARQ_TAMANHO").Value

                parRetorno.Fields("CONTAINER_ARQUIVOS").AsObject("ARQ_DATA_CRIACAO").AsString = rstPessoaArquivo("ARQ_DATA_CRIACAO").Value

                nomeArquivo = BuscarDiretorioArquivo(caminho_arquivo_temp) & rstPessoaArquivo("ARQ_NOME").Value

                rstPessoaArquivo.MoveNext()
            End While
        Else
            parRetorno.FieldByName("POSSUI_IMAGEM").AsString = "N"
        End If
    End Sub

#End Region

    ''' <summary>
    ''' Turns a date into a SQL fragment for EnviarCadastro's INSERT. A value equal by year, month
    ''' and day to the fixed date that LimpaCamposEstrangeiro assigns becomes NULL. Any other date
    ''' becomes a #month/day/year# literal with the time dropped.
    ''' </summary>
    Private Function ConverteDataNull(ByVal parData As Date) As String

        If Format6(parData, "YYYYMMDD", 0, 0) <> Format6("30/12/1899", "YYYYMMDD", 0, 0) Then
            ConverteDataNull = "#" & Format6(parData, "mm/dd/yyyy", 0, 0) & "#"
        Else
            ConverteDataNull = "NULL "
        End If

    End Function

    ''' <summary>
    ''' Returns the description of grade CdGrauInstrucao from the company's EventoOcorrencia.
    ''' Opening the company database here also sets glfDataBaseEmpresa, which BuscarDsCurso then
    ''' uses, so EnviarCadastro calls this first. With no As clause, the function returns Object.
    ''' </summary>
    Public Function BuscarDsGrauInstrucao(ByVal parNrCPF As String, ByVal parCdEmpresa As Integer, ByVal CdGrauInstrucao As Int16)
        Dim sql As String = ""

        Dim auxSql As New SULibrary.clsContainer

        If Not glfGPComandos.zzzAbreBancoEmpresa(parCdEmpresa, glfDataBaseEmpresa, glfUser) Then
            LancaExcecao("Não foi possível abrir o banco da empresa")
        End If

        sql = "select dsOcorrencia from EventoOcorrencia"
        sql = sql & " where cdEvento = (select cdEventoInstrucao from EMPRESA)"
        sql = sql & " AND cdOcorrencia = " & CdGrauInstrucao

        ' Runs on the company database, so the unqualified EMPRESA and EventoOcorrencia refer to
        ' that company's tables.
        auxSql.LoadFromSQL(sql, glfDataBaseEmpresa, 0, False)

        Return auxSql.Fields("dsOcorrencia").AsString
    End Function

    ''' <summary>
    ''' Returns the course description for a grade and level from EventoOcorrenciaNivel in
    ''' glfDataBaseEmpresa. It opens nothing itself, so the company database must already be open,
    ''' as BuscarDsGrauInstrucao leaves it.
    ''' </summary>
    Public Function BuscarDsCurso(ByVal parNrCPF As String, ByVal parCdEmpresa As Integer, ByVal CdGrauInstrucao As Int16, ByVal CdCurso As Int16)
        Dim sql As String = "         SELECT dsNivel FROM EventoOcorrenciaNivel"
        Dim auxSql As New SULibrary.clsContainer

        sql = sql & " Where cdEvento = (select cdEventoInstrucao from EMPRESA)"
        sql = sql & "  AND cdOcorrencia = " & CdGrauInstrucao
        sql = sql & "  and cdNivel = " & CdCurso

        auxSql.LoadFromSQL(sql, glfDataBaseEmpresa, 0, False)

        Return auxSql.Fields("dsNivel").AsString
    End Function

#Region "Form para SQL"
    ''' <summary>
    ''' Formats a value as a double-quoted SQL literal via supDuplicaAspas, and the exact text
    ''' undefined becomes NULL. An empty string yields an empty literal, not NULL.
    ''' </summary>
    Public Function FormatarStringSQL(ByVal parValor As String) As String
        Dim value As String = parValor

        If value <> "undefined" Then
            value = """" & SULibrary.modSULIB.supDuplicaAspas(parValor) & """"
        Else
            value = "NULL"
        End If
        Return value
    End Function

    ''' <summary>
    ''' True only when the nationality's InNacionalidadeBrasileira column holds S.
    ''' </summary>
    Private Function EhBrasileiro(ByVal cdNacionalidade As Integer) As Boolean
        Dim auxSql As New SULibrary.clsContainer

        Dim sql As String
        Dim ret As Boolean

        sql = "SELECT InNacionalidadeBrasileira FROM Nacionalidade"
        sql = sql & " WHERE CdNacionalidade = " & cdNacionalidade

        If Not auxSql.LoadFromSQL(sql, glbDatabaseGP, 0, False) Then
            LancaExcecaoSQL()
        End If

        ret = (auxSql.Fields("InNacionalidadeBrasileira").AsString = "S")

        Return ret

    End Function


    ''' <summary>
    ''' Blanks the foreign-national document fields in parDados before EnviarCadastro builds its
    ''' INSERT. Dates get the fixed date that ConverteDataNull turns into NULL. Texts become empty
    ''' strings, stored as empty literals rather than NULL. The visa type becomes 0.
    ''' </summary>
    Public Sub LimpaCamposEstrangeiro(ByVal parDados As SULibrary.clsContainer)

        parDados.FieldByName("DtAnoChegada").AsDate = "30/12/1899"
        parDados.FieldByName("NrIdentidadeEstrangeiro").AsString = ""
        parDados.FieldByName("DtValidadeIdentEstrang").AsDate = "30/12/1899"
        parDados.FieldByName("NmOrgaoEmissorRNE").AsString = ""
        parDados.FieldByName("DtExpedicaoRNE").AsDate = "30/12/1899"
        parDados.FieldByName("NrCartProfEstrangeiro").AsString = ""
        parDados.FieldByName("DtValidadeCartProfEstrang").AsDate = "30/12/1899"
        parDados.FieldByName("DtExpedCartProfEstrang").AsDate = "30/12/1899"
        parDados.FieldByName("NrSerieCartProfEstrang").AsString = ""
        parDados.FieldByName("tpVistoEstrangeiro").AsInteger = 0

    End Sub

#End Region

    ''' <summary>
    ''' Looks up the PORTAL_PESSOA ID for a CPF and instance, comparing the CPF numerically after
    ''' Val.
    ''' </summary>
    Private Function BuscarIDPessoaPortal(ByVal parIdInstancia As Integer, ByVal parCPF As String) As Integer
        Dim sql As String = "  SELECT ID FROM PORTAL_PESSOA"
        Dim auxSql As New SULibrary.clsContainer
        Dim retorno As Int32

        sql = sql & " WHERE NR_CPF =  " & Val(parCPF)
        sql = sql & " AND ID_INSTANCIA = " & parIdInstancia

        auxSql.LoadFromSQL(sql, glbDatabaseGP, 0, False)

        retorno = auxSql.Fields("ID").AsInteger

        Return retorno
    End Function

    ''' <summary>
    ''' Saves a submitted registration by replacing the person's PORTAL_PESSOA row and attachments.
    ''' Descriptions, portal parameters and the company data are read first. Inside a transaction,
    ''' the old files and row are deleted, a new row is inserted, its location codes are copied from
    ''' the company data, and each attached file is inserted with its content.
    ''' </summary>
    Public Sub EnviarCadastro(ByVal parDados As SULibrary.clsContainer, _
                              ByVal parRetorno As SULibrary.clsContainer)


        Dim idPessoa As Integer
        Dim rstPessoaArquivo As DAORecordset
        Dim auxSqlPessoaOriginal As New SULibrary.clsContainer
        Dim line As String
        Dim sql As String

        sql = ""
        Dim NrCPF As String = ""
        Dim caminho_arquivo_temp As String = ""
        Dim tamanho_arquivo As Double = 0
        Dim data_arquivo As String = ""
        Dim arq_idsecao As String = ""
        Dim ultimoId As Integer

        Dim TempExtensao As String = ""

        ' Until the handler switch below, failures are rethrown through RelancaExcecao without a
        ' rollback.
        On Error GoTo trataerro


        NrCPF = parDados.FieldByName("CPF").AsString
        ' Runs before BuscarDsCurso because it opens the company database that BuscarDsCurso
        ' queries.
        Dim TempGrauInstrucao As String = BuscarDsGrauInstrucao(NrCPF, parDados.Fields("CdEmpresa").AsInteger, parDados.Fields("CD_GRAUINSTRUCAO").AsInteger)
        ' Course codes 0 and 99 take the typed DS_CURSOINSTRUCAO text; other codes are looked up.
        ' TempExtensao receives the course description stored in DS_CURSOINSTRUCAO below.
        If parDados.Fields("CD_CURSOINSTRUCAO").AsInteger <> 0 And parDados.Fields("CD_CURSOINSTRUCAO").AsInteger <> 99 Then
            TempExtensao = BuscarDsCurso(NrCPF, parDados.Fields("CdEmpresa").AsInteger, parDados.Fields("CD_GRAUINSTRUCAO").AsInteger, parDados.Fields("CD_CURSOINSTRUCAO").AsInteger)
        Else
            TempExtensao = parDados.Fields("DS_CURSOINSTRUCAO").AsString
        End If

        CarregarParametrosPortal(parDados.Fields("ID_INSTANCIA").AsInteger)
        ' Supplies cdPessoa and the location codes copied by the later UPDATE. It raises when the
        ' person is not found among the instance's companies, before the transaction starts.
        CarregarDadosPessoaOriginal(parDados, auxSqlPessoaOriginal)

        ' For Brazilian nationality, the foreign-document fields are cleared so they are stored as
        ' NULL dates and empty texts.
        If EhBrasileiro(parDados.FieldByName("CdNacionalidade").AsInteger) Then
            LimpaCamposEstrangeiro(parDados)
        End If

        ' The previous row's ID is needed for the deletes; the inserted row gets a new identity.
        idPessoa = BuscarIDPessoaPortal(parDados.Fields("ID_INSTANCIA").AsInteger, NrCPF)

        supBeginTrans()

        ' Status 5 calls AtualizaCPFBloqueado for this CPF and instance. This happens after
        ' supBeginTrans but still under the first error handler.
        If parDados.FieldByName("IN_STATUS").AsInteger = 5 Then
            AutenticarUsuario.AtualizaCPFBloqueado(NrCPF, parDados.Fields("ID_INSTANCIA").AsInteger)
        End If

        ' From here on, failures go to trataerroSQL, which rolls the transaction back.
        On Error GoTo trataerroSQL

        ' Files are deleted before the PORTAL_PESSOA row they reference.
        sql = "DELETE FROM PORTAL_PESSOA_ARQUIVO  "
        sql = sql & " WHERE ID_INSTANCIA = " & parDados.Fields("ID_INSTANCIA").AsInteger
        sql = sql & " AND ID_PORTAL_PESSOA = " & idPessoa
        ExecutaSQLBancoGP(sql)

        sql = " DELETE FROM PORTAL_PESSOA  "
        sql = sql & " WHERE ID = " & idPessoa
        ExecutaSQLBancoGP(sql)

        ' line stays empty, so NrDDD is stored as an empty literal and the whole
        ' TELEFONERESIDENCIAL text goes into NrFone.
        line = ""
        ' Column order here must match the VALUES list below position by position; a new column
        ' needs its value at the same position.
        sql = "INSERT INTO PORTAL_PESSOA ( "
        sql = sql & " ID_INSTANCIA,"
        sql = sql & " CdEmpresa, "
        sql = sql & " IN_STATUS, "
        sql = sql & " NR_CPF, "
        sql = sql & " cdPessoa, "
        sql = sql & " nmPessoa, "
        sql = sql & " dsApelido, "
        sql = sql & " nmPai, "
        sql = sql & " nmMae, "
        sql = sql & " TipoSanguineo, "
        sql = sql & " FatorRh, "
        sql = sql & " CdEstadoCivil, "
        ' Cd_Estado_Civil receives the same ESTADOCIVIL value as CdEstadoCivil.
        sql = sql & " Cd_Estado_Civil, "
        sql = sql & " nmCartorio, "
        sql = sql & " nrRegistro, "
        sql = sql & " nrLivro, "
        sql = sql & " nrFolha, "
        sql = sql & " DS_CIDADE_NASCIMENTO, "
        sql = sql & " dtRegistro, "
        sql = sql & " SG_UF, "
        sql = sql & " NM_MUNICIPIO, "
        sql = sql & " NM_LOGRADOURO, "
        sql = sql & " NR_ENDERECO, "
        sql = sql & " DS_COMPLEMENTO, "
        sql = sql & " NM_BAIRRO, "
        sql = sql & " NR_CEP, "
        sql = sql & " NrDDD, "
        sql = sql & " NrFone, "
        sql = sql & " nrCelular, "
        sql = sql & " nrTelefoneRecado, "
        sql = sql & " EMail, "
        sql = sql & " EmailPessoal, "
        sql = sql & " NrCarteiraProf, "
        sql = sql & " NrSerieCarteiraProf, "
        sql = sql & " SgEstadoCarteira, "
        sql = sql & " DtExpedicaoCartProf, "
        sql = sql & " NrPis, "
        sql = sql & " DtCadastroPisPasep, "
        sql = sql & " NrIdentidade, "
        sql = sql & " NmOrgaoIdentidade, "
        sql = sql & " SgEstadoIdentidade, "
        sql = sql & " DtExpedicaoIdentidade, "
        sql = sql & " NrTituloEleitoral, "
        sql = sql & " NrZonaEleitoral, "
        sql = sql & " NrSecaoEleitoral, "
        sql = sql & " dtEmissaoEleitoral, "
        sql = sql & " NM_MUNICIPIO_ELEITOR, "
        sql = sql & " SG_UF_ELEITOR, "
        sql = sql & " NrCarteiraReservista, "
        sql = sql & " nrSerieCartReservista, "
        sql = sql & " CategoriaReservista, "
        sql = sql & " dtEmissaoCartReservista, "
        sql = sql & " NM_MUNICIPIO_RESERVISTA, "
        sql = sql & " SG_UF_RESERVISTA, "
        sql = sql & " NrCarteiraHabilitacao, "
        sql = sql & " dsCategoriaHabilitacao, "
        sql = sql & " DtValidadeHabilitacao, "
        sql = sql & " dtEmissaoCartHabilitacao, "
        sql = sql & " DS_GRAUINSTRUCAO, "
        sql = sql & " DS_CURSOINSTRUCAO, "
        sql = sql & " CD_GRAUINSTRUCAO, "
        sql = sql & " CD_CURSOINSTRUCAO, "
        sql = sql & " DT_CONCLUSAO_INSTRUCAO, "
        sql = sql & " INCERTIDAO, "
        sql = sql & " CD_REGIME_CASAMENTO, "
        ' cdRegimeCasamento receives the same value as CD_REGIME_CASAMENTO.
        sql = sql & " cdRegimeCasamento, "
        sql = sql & " DT_GRAVACAO, "
        sql = sql & " DT_ATUALIZACAO,"
        sql = sql & " TpSexo,"
        sql = sql & " cdUFCNH,"
        sql = sql & " NrRegistroOC, "
        sql = sql & " DsOrgaoEmissorOC,"
        sql = sql & " DtExpedicaoOC,"
        sql = sql & " DtValidadeOC,"
        sql = sql & " cdRacaCor,"
        sql = sql & " CdDeficiente,"
        sql = sql & " cdTipoDeficiencia,"
        sql = sql & " DsObservacaoDeficiencia,"
        sql = sql & " cd_TipoLogradouro,"
        sql = sql & " CdNacionalidade,"
        sql = sql & " DtAnoChegada,"
        sql = sql & " tpVistoEstrangeiro,"
        sql = sql & " NrIdentidadeEstrangeiro,"
        sql = sql & " DtValidadeIdentEstrang,"
        sql = sql & " NmOrgaoEmissorRNE,"
        sql = sql & " DtExpedicaoRNE,"
        sql = sql & " NrCartProfEstrangeiro,"
        sql = sql & " DtValidadeCartProfEstrang,"
        sql = sql & " DtExpedCartProfEstrang,"
        sql = sql & " NrSerieCartProfEstrang,"
        sql = sql & " DtPrimeiraCNH"

        sql = sql & ")"

        sql = sql & " VALUES (  "
        sql = sql & parDados.FieldByName("ID_INSTANCIA").AsInteger & ","
        sql = sql & parDados.FieldByName("CdEmpresa").AsInteger & ","
        ' Numeric values go through Val, which turns empty or non-numeric text into 0 instead of
        ' failing.
        sql = sql & Val(parDados.FieldByName("IN_STATUS").AsString) & ","
        sql = sql & Val(NrCPF) & ","
        ' cdPessoa comes from the company data, not from parDados.
        sql = sql & auxSqlPessoaOriginal.FieldByName("cdPessoa").AsInteger & ","
        sql = sql & FormatarStringSQL(parDados.FieldByName("NOMECOMPLETO").AsString) & ","
        sql = sql & FormatarStringSQL(parDados.FieldByName("APELIDO").AsString) & ","
        sql = sql & FormatarStringSQL(parDados.FieldByName("NOMEPAI").AsString) & ","
        sql = sql & FormatarStringSQL(parDados.FieldByName("NOMEMAE").AsString) & ","
        sql = sql & FormatarStringSQL(parDados.FieldByName("TIPOSANGUINEO").AsString) & ","
        sql = sql & FormatarStringSQL(parDados.FieldByName("FATORRH").AsString) & ","
        sql = sql & Val(parDados.FieldByName("ESTADOCIVIL").AsString) & ","
        sql = sql & Val(parDados.FieldByName("ESTADOCIVIL").AsString) & ","
        sql = sql & FormatarStringSQL(parDados.FieldByName("NOMECARTORIO").AsString) & ","
        sql = sql & FormatarStringSQL(parDados.FieldByName("NUMEROREGISTRO").AsString) & ","
        sql = sql & FormatarStringSQL(parDados.FieldByName("IDENTIFICACAOLIVRO").AsString) & ","
        sql = sql & FormatarStringSQL(parDados.FieldByName("NUMEROFOLHA").AsString) & ","
        sql = sql & FormatarStringSQL(parDados.FieldByName("CIDADENASCIMENTO").AsString) & ","
        ' Dates pass through ConverteDataNull and strings through FormatarStringSQL. An untouched
        ' fixed date and the text undefined therefore both become NULL.
        sql = sql & ConverteDataNull(parDados.FieldByName("DATAENTRADACERTIDAO").AsDate) & ","
        sql = sql & FormatarStringSQL(parDados.FieldByName("ESTADO").AsString) & ","
        sql = sql & FormatarStringSQL(parDados.FieldByName("CIDADE").AsString) & ","
        sql = sql & FormatarStringSQL(parDados.FieldByName("ENDERECO").AsString) & ","
        sql = sql & Val(parDados.FieldByName("NUMERO").AsString) & ","
        sql = sql & FormatarStringSQL(parDados.FieldByName("COMPLEMENTO").AsString) & ","
        sql = sql & FormatarStringSQL(parDados.FieldByName("BAIRRO").AsString) & ","
        ' CEP is written as the container's integer value, without quotes.
        sql = sql & parDados.FieldByName("CEP").AsInteger & ","
        sql = sql & FormatarStringSQL(line) & ","
        sql = sql & FormatarStringSQL(parDados.FieldByName("TELEFONERESIDENCIAL").AsString) & ","
        sql = sql & FormatarStringSQL(parDados.FieldByName("TELEFONECELULAR").AsString) & ","
        sql = sql & FormatarStringSQL(parDados.FieldByName("TELEFONERECADO").AsString) & ","
        sql = sql & FormatarStringSQL(parDados.FieldByName("EMAILCOMERCIAL").AsString) & ","
        sql = sql & FormatarStringSQL(parDados.FieldByName("EMAILPESSOAL").AsString) & ","
        sql = sql & FormatarStringSQL(parDados.FieldByName("NUMEROCPTS").AsString) & ","
        sql = sql & FormatarStringSQL(parDados.FieldByName("SERIECTPS").AsString) & ","
        sql = sql & FormatarStringSQL(parDados.FieldByName("UFCTPS").AsString) & ","
        sql = sql & ConverteDataNull(parDados.FieldByName("DATAEXPEDICAOCTPS").AsDate) & ","

        sql = sql & Val(parDados.FieldByName("NUMEROPIS").AsString) & ","
        sql = sql & ConverteDataNull(parDados.FieldByName("DATACADASTROPIS").AsDate) & ","
        sql = sql & FormatarStringSQL(parDados.FieldByName("NUMERORG").AsString) & ","
        sql = sql & FormatarStringSQL(parDados.FieldByName("ORGAORG").AsString) & ","
        sql = sql & FormatarStringSQL(parDados.FieldByName("UFRG").AsString) & ","
        sql = sql & ConverteDataNull(parDados.FieldByName("DATAEXPEDICAORG").AsDate) & ","
        sql = sql & Val(parDados.FieldByName("NUMEROTITULO").AsString) & ","
        sql = sql & Val(parDados.FieldByName("ZONATITULO").AsString) & ","
        sql = sql & Val(parDados.FieldByName("SECAOTITULO").AsString) & ","
        sql = sql & ConverteDataNull(parDados.FieldByName("DATAEMISSAOTITULO").AsDate) & ","
        sql = sql & FormatarStringSQL(parDados.FieldByName("CIDADETITULO").AsString) & ","
        sql = sql & FormatarStringSQL(parDados.FieldByName("UFTITULO").AsString) & ","
        sql = sql & FormatarStringSQL(parDados.FieldByName("NUMERORESERVISTA").AsString) & ","
        sql = sql & FormatarStringSQL(parDados.FieldByName("SERIERESERVISTA").AsString) & ","
        sql = sql & FormatarStringSQL(parDados.FieldByName("CATEGORIARESERVISTA").AsString) & ","
        sql = sql & ConverteDataNull(parDados.FieldByName("DATEEMISSAORESERVISTA").AsDate) & ","
        sql = sql & FormatarStringSQL(parDados.FieldByName("CIDADERESERVISTA").AsString) & ","
        sql = sql & FormatarStringSQL(parDados.FieldByName("UFRESERVISTA").AsString) & ","
        sql = sql & Val(parDados.FieldByName("NUMEROCNH").AsString) & ","
        sql = sql & FormatarStringSQL(parDados.FieldByName("CATEGORIACNH").AsString) & ","
        sql = sql & ConverteDataNull(parDados.FieldByName("DATAVALIDADECNH").AsDate) & ","
        sql = sql & ConverteDataNull(parDados.FieldByName("DATAEMISSAOCNH").AsDate) & ","
        ' Descriptions resolved at the start are stored next to their codes.
        sql = sql & FormatarStringSQL(TempGrauInstrucao) & ","
        sql = sql & FormatarStringSQL(TempExtensao) & ","
        sql = sql & Val(parDados.FieldByName("CD_GRAUINSTRUCAO").AsString) & ","
        sql = sql & Val(parDados.FieldByName("CD_CURSOINSTRUCAO").AsString) & ","
        sql = sql & ConverteDataNull(parDados.FieldByName("DATACONCLUSAOFORMACAO").AsDate) & ","
        sql = sql & Val(parDados.FieldByName("INCERTIDAO").AsString) & ","
        sql = sql & Val(parDados.FieldByName("CD_REGIME_CASAMENTO").AsString) & ","
        sql = sql & Val(parDados.FieldByName("CD_REGIME_CASAMENTO").AsString) & ","
        ' DT_GRAVACAO and DT_ATUALIZACAO both take the server time.
        sql = sql & " getdate(), "
        sql = sql & " getdate(), "
        sql = sql & FormatarStringSQL(parDados.FieldByName("TIPOSEXO").AsString) & ","
        sql = sql & FormatarStringSQL(parDados.FieldByName("UFCNH").AsString) & ","
        sql = sql & FormatarStringSQL(parDados.FieldByName("NrRegistroOC").AsString) & ","
        sql = sql & FormatarStringSQL(parDados.FieldByName("DsOrgaoEmissorOC").AsString) & ","
        sql = sql & ConverteDataNull(parDados.FieldByName("DtExpedicaoOC").AsDate) & ","
        sql = sql & ConverteDataNull(parDados.FieldByName("DtValidadeOC").AsDate) & ","
        sql = sql & FormatarStringSQL(parDados.FieldByName("cdRacaCor").AsString) & ","
        sql = sql & Val(parDados.FieldByName("CdDeficiente").AsString) & ","
        sql = sql & Val(parDados.FieldByName("cdTipoDeficiencia").AsString) & ","
        sql = sql & FormatarStringSQL(parDados.FieldByName("DsObservacaoDeficiencia").AsString) & ","
        sql = sql & Val(parDados.FieldByName("cd_TipoLogradouro").AsString) & ","
        sql = sql & Val(parDados.FieldByName("CdNacionalidade").AsString) & ","
        sql = sql & ConverteDataNull(parDados.FieldByName("DtAnoChegada").AsDate) & ","
        sql = sql & parDados.FieldByName("tpVistoEstrangeiro").AsInteger & ","
        sql = sql & FormatarStringSQL(parDados.FieldByName("NrIdentidadeEstrangeiro").AsString) & ","
        sql = sql & ConverteDataNull(parDados.FieldByName("DtValidadeIdentEstrang").AsDate) & ","
        sql = sql & FormatarStringSQL(parDados.FieldByName("NmOrgaoEmissorRNE").AsString) & ","
        sql = sql & ConverteDataNull(parDados.FieldByName("DtExpedicaoRNE").AsDate) & ","
        sql = sql & FormatarStringSQL(parDados.FieldByName("NrCartProfEstrangeiro").AsString) & ","
        sql = sql & ConverteDataNull(parDados.FieldByName("DtValidadeCartProfEstrang").AsDate) & ","
        sql = sql & ConverteDataNull(parDados.FieldByName("DtExpedCartProfEstrang").AsDate) & ","
        sql = sql & FormatarStringSQL(parDados.FieldByName("NrSerieCartProfEstrang").AsString) & ","

        sql = sql & ConverteDataNull(parDados.FieldByName("DtPrimeiraCNH").AsDate)


        sql = sql & ")"


        ExecutaSQLBancoGP(sql)

        ' The complete INSERT text is passed to Log after it runs.
        Log("INSERT INTO PORTAL_PESSOA: " & sql)


        ' @@IDENTITY returns the last identity value created in this session, which is the new
        ' row's ID here. In SQL Server it can also be a value created by a trigger during the
        ' INSERT.
        sql = "Select @@IDENTITY as ID"
        Dim auxSql2 As New SULibrary.clsContainer
        auxSql2.LoadFromSQL(sql, glbDatabaseGP, 0, False)
        ultimoId = auxSql2.Fields("ID").AsInteger

        ' Copies location, document and address codes from the company data into the new row,
        ' since the INSERT carried only the form's values. CdLogradouro and NrSegmento are each
        ' written to two columns.
        sql = "UPDATE PORTAL_PESSOA SET "
        sql = sql & " cdCidadeCartReservista  = " & auxSqlPessoaOriginal.FieldByName("cdCidadeCartReservista").AsInteger
        sql = sql & ",cdCidadeEleitoral = " & auxSqlPessoaOriginal.FieldByName("cdCidadeEleitoral").AsInteger
        sql = sql & ",CdMunicipio = " & auxSqlPessoaOriginal.FieldByName("CdMunicipio").AsInteger
        sql = sql & ",cdPaisCartEleitor = " & auxSqlPessoaOriginal.FieldByName("cdPaisCartEleitor").AsInteger
        sql = sql & ",cdPaisCartReservista = " & auxSqlPessoaOriginal.FieldByName("cdPaisCartReservista").AsInteger
        sql = sql & ",cdUFCartEleitor = " & auxSqlPessoaOriginal.FieldByName("cdUFCartEleitor").AsInteger
        sql = sql & ",cdUFCartReservista = " & auxSqlPessoaOriginal.FieldByName("cdUFCartReservista").AsInteger
        sql = sql & ",cdPais = " & auxSqlPessoaOriginal.FieldByName("cdPais").AsInteger
        sql = sql & ",cdUF = " & auxSqlPessoaOriginal.FieldByName("cdUF").AsInteger
        sql = sql & ",CdLogradouro = " & auxSqlPessoaOriginal.FieldByName("CdLogradouro").AsInteger
        sql = sql & ",Cd_Logradouro = " & auxSqlPessoaOriginal.FieldByName("CdLogradouro").AsInteger
        sql = sql & ",NrSegmento = " & auxSqlPessoaOriginal.FieldByName("NrSegmento").AsInteger
        sql = sql & ",Nr_Segmento = " & auxSqlPessoaOriginal.FieldByName("NrSegmento").AsInteger
        sql = sql & ",cdPaisCarteira = " & auxSqlPessoaOriginal.FieldByName("cdPaisCarteira").AsInteger
        sql = sql & ",cdPaisNascimento = " & auxSqlPessoaOriginal.FieldByName("cdPaisNascimento").AsInteger
        sql = sql & ",CdCidadeNascimento = " & auxSqlPessoaOriginal.FieldByName("CdCidadeNascimento").AsInteger
        sql = sql & ",cdPaisIdentidade = " & auxSqlPessoaOriginal.FieldByName("cdPaisIdentidade").AsInteger

        sql = sql & " WHERE ID = " & ultimoId
        ExecutaSQLBancoGP(sql)

        Log("UPDATE PORTAL_PESSOA: " & sql)


        ' Attachments are optional. With no container, the row ends up with no files, because the
        ' old ones were deleted above.
        Dim auxSqlArquivo As SULibrary.clsContainer = parDados.Fields("CONTAINER_ARQUIVOS").AsObject
        If Not (auxSqlArquivo Is Nothing) Then

            auxSqlArquivo.MoveFirst()
            While Not auxSqlArquivo.EOF()

                caminho_arquivo_temp = auxSqlArquivo.FieldByName("CAMINHO_ARQUIVO_TEMP").AsString
                ' DT_ARQUIVO takes the temp file's date, formatted month first; NR_SIZE comes from
                ' the submitted ARQ_TAMANHO.
                data_arquivo = FileDateTime6(caminho_arquivo_temp)
                tamanho_arquivo = FileLen(caminho_arquivo_temp)
                arq_idsecao = auxSqlArquivo.FieldByName("ARQ_IDSECAO").AsString

                sql = "INSERT INTO PORTAL_PESSOA_ARQUIVO ( "
                sql = sql & " ID_INSTANCIA, "
                sql = sql & " ID_PORTAL_PESSOA, "
                sql = sql & " TP_ARQUIVO, "
                sql = sql & " NM_ARQUIVO, "
                sql = sql & " DS_EXTENSAO, "
                sql = sql & " NR_SIZE, "
                sql = sql & " DT_ARQUIVO, "
                sql = sql & " IN_COMPACTADO,"
                sql = sql & " DT_GRAVACAO ) "
                sql = sql & " VALUES ( "
                sql = sql & parDados.Fields("ID_INSTANCIA").AsInteger & ","
                sql = sql & ultimoId & ","
                sql = sql & Val(arq_idsecao) & ","
                ' Name and extension come from ARQ_NOME and ARQ_EXTENSAO of the submitted
                ' container, with double quotes doubled inside the double-quoted literal.
                sql = sql & """" & Replace(auxSqlArquivo.FieldByName("ARQ_NOME").AsString, """", """""") & ""","
                sql = sql & """" & Replace(auxSqlArquivo.FieldByName("ARQ_EXTENSAO").AsString, """", """""") & ""","
                sql = sql & Val(auxSqlArquivo.FieldByName("ARQ_TAMANHO").AsString) & ","
                sql = sql & "#" & Format6(data_arquivo, "mm/dd/yyyy", 0, 0) & "#,"
                ' IN_COMPACTADO is written as 0.
                sql = sql & "0, "
                sql = sql & " getdate() "
                sql = sql & " ) "

                ExecutaSQLBancoGP(sql)

                Log("INSERT INTO PORTAL_PESSOA_ARQUIVO: " & sql)

                sql = "Select @@IDENTITY as ID"
                ' The container is cleared before reloading, so the identity read is the one just
                ' produced.
                auxSql2.DeleteAll()
                auxSql2.LoadFromSQL(sql, glbDatabaseGP, 0, False)

                sql = " SELECT TP_ARQUIVO, SB_ARQUIVO FROM PORTAL_PESSOA_ARQUIVO "
                sql = sql & " WHERE ID = " & auxSql2.Fields("ID").AsInteger

                ' Reopened as an editable dynaset so the SB_ARQUIVO column can be written.
                If Not supCreateRecordset(sql, 0, Nothing, glbDatabaseGP, TipoRecordset.dbOpenDynasetEdit, glbPlataforma, rstPessoaArquivo) Then
                    LancaExcecaoSQL()
                End If

                If Not rstPessoaArquivo.EOF Then
                    ' A missing temp file raises. Under trataerroSQL this rolls back the whole
                    ' submission, including the person row.
                    If Dir6(caminho_arquivo_temp, FileAttribute.Normal) = "" Then
                        Call LancaExcecao("Arquivo não encontrado.")
                    End If

                    ' Edit, write the file into SB_ARQUIVO, then Update, in that order.
                    rstPessoaArquivo.Edit()

                    Call supGravaArquivoBanco(caminho_arquivo_temp, rstPessoaArquivo("SB_ARQUIVO"))

                    rstPessoaArquivo.Update(1, False)
                End If

                ' Closed before the next pass reopens the same variable.
                rstPessoaArquivo.Close()

                auxSqlArquivo.MoveNext()
            End While
        End If

        ' Commit happens only after the loop over the attached files finishes.
        supCommitTrans()
        Exit Sub

' Reached for errors after the handler switch; rolls back and rethrows.
trataerroSQL:
        Call RelancaExcecaoComRollBack(Err())

        ' Keeps control from falling into trataerro.
        Exit Sub

' Reached for errors raised before the handler switch; rethrows without a rollback.
trataerro:
        Call RelancaExcecao(Err())
    End Sub

    ''' <summary>
    ''' Discards the person's pending registration. The file rows are deleted by portal ID, then the
    ''' PORTAL_PESSOA row by CPF and instance.
    ''' </summary>
    Public Sub CancelarCadastro(ByVal parDados As SULibrary.clsContainer, _
                                ByVal parRetorno As SULibrary.clsContainer)
        Dim sql As String

        Dim auxIdInstancia As Int16 = parDados.FieldByName("ID_INSTANCIA").AsInteger
        Dim auxCpf As String = parDados.FieldByName("CPF").AsString

        ' The ID is read before the deletes because the file rows are keyed by it. Being Int16, it
        ' overflows for IDs above 32767.
        Dim auxIdPessoa As Int16 = BuscarIDPessoaPortal(auxIdInstancia, auxCpf)

        'Exclui os arquivos da pessoa
        sql = "DELETE FROM PORTAL_PESSOA_ARQUIVO"
        sql = sql & " WHERE ID_PORTAL_PESSOA = " & auxIdPessoa
        sql = sql & " AND ID_INSTANCIA =  " & auxIdInstancia
        ExecutaSQLBancoGP(sql)

        'Exclui a pessoa
        sql = "DELETE FROM PORTAL_PESSOA"
        sql = sql & " WHERE NR_CPF = " & Val(auxCpf)
        sql = sql & " AND ID_INSTANCIA = " & auxIdInstancia
        ExecutaSQLBancoGP(sql)
    End Sub
#Region "Listas"
    ''' <summary>
    ''' Loads marital status codes and descriptions into parRetorno, renamed to CD_ESTADO_CIVIL and
    ''' DS_ESTADO_CIVIL and ordered by code.
    ''' </summary>
    Public Function ListarEstadoCivil(ByVal parDados As SULibrary.clsContainer, _
                                      ByVal parRetorno As SULibrary.clsContainer) As Boolean

        Dim sql As String = "SELECT CdEstadoCivil AS CD_ESTADO_CIVIL, DsEstadoCivil AS DS_ESTADO_CIVIL FROM ESTADOCIVIL ORDER BY CdEstadoCivil"

        If Not parRetorno.LoadFromSQL(sql, glbDatabaseGP, 0, False) Then
            LancaExcecaoSQL()
        End If

    End Function


    ''' <summary>
    ''' Returns the marriage-regime list in code order. It reads the list into a private container
    ''' and appends each row to parRetorno with Insert.
    ''' </summary>
    Public Function ListarRegimeCasamento(ByVal parDados As SULibrary.clsContainer, _
                                          ByVal parRetorno As SULibrary.clsContainer) As Boolean

        Dim auxSql As New SULibrary.clsContainer

        parDados.AddField("CD_REGIME_CASAMENTO", enuContainerDataType.ctLongInteger)
        parDados.AddField("DS_REGIME_CASAMENTO", enuContainerDataType.ctChar)

        Dim sql As String = "SELECT cdRegimeCasamento AS CD_REGIME_CASAMENTO, dsRegimeCasamento AS DS_REGIME_CASAMENTO FROM RegimeCasamento ORDER BY cdRegimeCasamento"

        If Not auxSql.LoadFromSQL(sql, glbDatabaseGP, 0, False) Then
            LancaExcecaoSQL()
        End If

        auxSql.MoveFirst()
        While Not auxSql.EOF
            parRetorno.Insert()
            parRetorno.Fields("CD_REGIME_CASAMENTO").AsInteger = auxSql.Fields("CD_REGIME_CASAMENTO").AsInteger
            parRetorno.Fields("DS_REGIME_CASAMENTO").AsString = auxSql.Fields("DS_REGIME_CASAMENTO").AsString

            auxSql.MoveNext()
        End While

    End Function
#End Region

    ''' <summary>
    ''' Loads the person's current data from the company database into parRetorno, using the field
    ''' names RetornarCadastro uses, with IN_STATUS 0. It first picks the contract the same way
    ''' AtualizaCdEmpresaPortalPessoa does and raises when none matches. It then opens that
    ''' contract's company database and rereads PESSOA there. Finally it runs one query joining
    ''' subqueries for the address, instruction, electoral and reservist cities, birth city and
    ''' marriage regime.
    ''' </summary>
    Public Sub CarregarDadosPessoaOriginal(ByVal parDados As SULibrary.clsContainer, ByVal parRetorno As SULibrary.clsContainer)

        Dim Sql As String

        Sql = "SELECT P.*, F.DtAdmissao, F.dtRescisao, F.cdMatricula, F.sqContrato,"
        Dim sqlQueryString As String = ""
        Dim rstPessoa As DAORecordset
        Dim codempresa As Integer
        Dim NrCPF As String = ""
        Dim idInstancia As Integer

        NrCPF = parDados.FieldByName("CPF").AsString
        idInstancia = parDados.FieldByName("ID_INSTANCIA").AsInteger
        ' The cutoff must be current before the contract query below reads it.
        CarregarParametrosPortal(idInstancia)

        Sql = Sql & " COALESCE (F.dtrescisao,'12/31/2999') AS rescisao"
        Sql = Sql & " FROM GPview_eSocial_EmpresaFuncionario F"
        Sql = Sql & " INNER JOIN GPview_eSocial_EmpresaPessoa P ON (p.cdempresa = f.cdempresa AND P.cdPessoa = F.cdPessoa AND  P.tpInscricao =  F.tpInscricao AND P.NrInscricao = F.NrInscricao)"
        Sql = Sql & " WHERE F.tpInscricao = 1 "

        Sql = Sql & " AND F.NrInscricao in (SELECT INST_CNPJ.NR_INSCRICAO "
        Sql = Sql & "                         FROM PORTAL_INSTANCIA INST"
        Sql = Sql & "                        INNER JOIN PORTAL_INSTANCIA_CNPJ INST_CNPJ on INST_CNPJ.ID_INSTANCIA = INST.ID"
        Sql = Sql & "                        WHERE INST.ID = " & idInstancia & ")"
        Sql = Sql & " AND P.NrCpf = " & Val(NrCPF)
        Sql = Sql & " AND COALESCE(F.dtRescisao,'12/31/2999') >= #" & Format6(glfDataLimiteDemitidos, "MM/DD/YYYY", 0, 0) & "#"

        Sql = Sql & " ORDER  BY rescisao DESC, F.dtadmissao DESC"

        If Not supCreateRecordset(Sql, 0, Nothing, glbDatabaseGP, TipoRecordset.dbOpenDynaset, glbPlataforma, rstPessoa) Then
            LancaExcecaoSQL()
        End If

        ' No contract in the instance's companies within the cutoff: the recordset is closed and
        ' an exception is raised.
        If rstPessoa.EOF Then
            rstPessoa.Close()
            LancaExcecao("Não forma encontradas informações da pessoa.")
        End If

        rstPessoa.MoveFirst()

        ' The first row after sorting (open contracts, then latest admission) fixes the company.
        codempresa = rstPessoa("cdempresa").Value

        If Not glfGPComandos.zzzAbreBancoEmpresa(codempresa, glfDataBaseEmpresa, glfUser) Then
            LancaExcecao("Não foi possível abrir o banco da empresa")
        End If

        ' With no prefix in glfUser, the second stage is skipped and parRetorno is left as it was.
        If glfUser <> "" Then
            Sql = "SELECT P.*"
            Sql = Sql & " FROM " & glfUser & ".dbo.PESSOA P"
            ' cdPessoa comes from the contract row still open in rstPessoa, so it is read before
            ' the Close below.
            Sql = Sql & " WHERE P.cdPessoa = " & rstPessoa("CdPessoa").Value

            ' The contract recordset is closed before the variable is reused for PESSOA.
            rstPessoa.Close()

            ' rstPessoa now holds the company's PESSOA row, and the zzzMontaSql helpers read codes
            ' from it.
            If Not supCreateRecordset(Sql, 0, Nothing, glfDataBaseEmpresa, TipoRecordset.dbOpenDynaset, glbPlataforma, rstPessoa) Then
                LancaExcecaoSQL()
            End If

            Sql = "SELECT  "
            Sql = Sql & " 0 AS IN_STATUS, "
            ' The company code is embedded as a literal, so the returned CdEmpresa matches the
            ' chosen contract.
            Sql = Sql & codempresa & " AS CdEmpresa, "
            Sql = Sql & " P.cdPessoa AS CD_PESSOA, "
            Sql = Sql & " P.nmPessoa AS NOMECOMPLETO, "
            Sql = Sql & " P.dsApelido AS APELIDO, "
            Sql = Sql & " P.nmPai AS NOMEPAI, "
            Sql = Sql & " P.nmMae AS NOMEMAE, "
            Sql = Sql & " P.TipoSanguineo AS TIPOSANGUINEO, "
            Sql = Sql & " P.FatorRh AS FATORRH, "
            Sql = Sql & " P.CdEstadoCivil AS ESTADOCIVIL, "
            Sql = Sql & " P.nmCartorio AS NOMECARTORIO, "
            Sql = Sql & " P.nrRegistro AS NUMEROREGISTRO, "
            Sql = Sql & " P.nrLivro AS IDENTIFICACAOLIVRO, "
            Sql = Sql & " P.nrFolha AS NUMEROFOLHA, "
            Sql = Sql & " QUERYCidadeNascimento.DS_CIDADE_NASCIMENTO AS CIDADENASCIMENTO, "
            Sql = Sql & " P.dtRegistro AS DATAENTRADACERTIDAO, "
            Sql = Sql & " QUERYENDERECO.SG_UF AS ESTADO, "
            Sql = Sql & " QUERYENDERECO.NM_MUNICIPIO AS CIDADE, "
            Sql = Sql & " QUERYENDERECO.NM_LOGRADOURO AS ENDERECO, "
            Sql = Sql & " QUERYENDERECO.NR_ENDERECO AS NUMERO, "
            Sql = Sql & " P.DsComplLogradouro AS COMPLEMENTO, "
            Sql = Sql & " QUERYENDERECO.NM_BAIRRO AS BAIRRO, "
            Sql = Sql & " QUERYENDERECO.NR_CEP AS CEP, "
            Sql = Sql & " RIGHT(P.NrDDD, 2) + '-' + P.NrFone AS TELEFONERESIDENCIAL, "
            Sql = Sql & " P.nrCelular AS TELEFONECELULAR, "
            Sql = Sql & " P.nrTelefoneRecado AS TELEFONERECADO, "
            Sql = Sql & " P.EMail AS EMAILCOMERCIAL, "
            Sql = Sql & " P.EmailPessoal AS EMAILPESSOAL, "
            Sql = Sql & " P.NrCarteiraProf AS NUMEROCPTS, "
            Sql = Sql & " P.NrSerieCarteiraProf AS SERIECTPS, "
            Sql = Sql & " P.SgEstadoCarteira AS UFCTPS, "
            Sql = Sql & " P.DtExpedicaoCartProf AS DATAEXPEDICAOCTPS, "
            Sql = Sql & " P.NrPis AS NUMEROPIS, "
            Sql = Sql & " P.DtCadastroPisPasep AS DATACADASTROPIS, "
            Sql = Sql & " P.nrIdentidade AS NUMERORG, "
            Sql = Sql & " P.NmOrgaoIdentidade AS ORGAORG, "
            Sql = Sql & " P.SgEstadoIdentidade AS UFRG, "
            Sql = Sql & " P.DtExpedicaoIdentidade AS DATAEXPEDICAORG, "
            Sql = Sql & " P.NrTituloEleitoral AS NUMEROTITULO, "
            Sql = Sql & " P.NrZonaEleitoral AS ZONATITULO, "
            Sql = Sql & " P.NrSecaoEleitoral AS SECAOTITULO, "
            Sql = Sql & " P.dtEmissaoEleitoral AS DATAEMISSAOTITULO, "
            Sql = Sql & " QUERYEleitoral.NM_MUNICIPIO_ELEITOR AS CIDADETITULO, "
            Sql = Sql & " QUERYEleitoral.SG_UF_ELEITOR AS UFTITULO, "
            Sql = Sql & " P.NrCarteiraReservista AS NUMERORESERVISTA, "
            Sql = Sql & " P.nrSerieCartReservista AS SERIERESERVISTA, "
            Sql = Sql & " P.CategoriaReservista AS CATEGORIARESERVISTA, "
            Sql = Sql & " P.dtEmissaoCartReservista AS DATEEMISSAORESERVISTA, "
            Sql = Sql & " QUERYReservista.NM_MUNICIPIO_RESERVISTA AS CIDADERESERVISTA, "
            Sql = Sql & " QUERYReservista.SG_UF_RESERVISTA AS UFRESERVISTA, "
            Sql = Sql & " P.NrCarteiraHabilitacao AS NUMEROCNH, "
            Sql = Sql & " P.dsCategoriaHabilitacao AS CATEGORIACNH, "
            Sql = Sql & " P.DtValidadeHabilitacao AS DATAVALIDADECNH, "
            Sql = Sql & " P.dtEmissaoCartHabilitacao AS DATAEMISSAOCNH, "
            Sql = Sql & " QUERYINSTRUCAO.CD_GRAUINSTRUCAO, "
            Sql = Sql & " QUERYINSTRUCAO.CD_CURSOINSTRUCAO, "
            ' A conclusion date equal to the fixed value tested here is returned as NULL.
            Sql = Sql & " CASE WHEN QUERYINSTRUCAO.DT_CONCLUSAO_INSTRUCAO = '1900-01-01' THEN NULL ELSE QUERYINSTRUCAO.DT_CONCLUSAO_INSTRUCAO END AS DATACONCLUSAOFORMACAO, "
            Sql = Sql & " P.cdPessoa, "
            Sql = Sql & " P.cdCidadeCartReservista, "
            Sql = Sql & " P.cdCidadeEleitoral, "
            Sql = Sql & " P.CdMunicipio, "
            Sql = Sql & " P.cdPaisCartEleitor, "
            Sql = Sql & " P.cdPaisCartReservista, "
            Sql = Sql & " P.cdUFCartEleitor, "
            Sql = Sql & " P.cdUFCartReservista, "
            Sql = Sql & " P.cdPais, "
            Sql = Sql & " P.cdUF, "
            Sql = Sql & " P.CdLogradouro, "
            Sql = Sql & " P.NrSegmento, "
            Sql = Sql & " P.cdPaisCarteira, "
            Sql = Sql & " P.CdEstadoCivil, "
            Sql = Sql & " P.cdPaisNascimento, "
            Sql = Sql & " P.CdCidadeNascimento, "
            Sql = Sql & " P.cdPaisIdentidade, "
            Sql = Sql & " P.TpSexo AS TIPOSEXO,"
            Sql = Sql & " P.cdUFCNH AS UFCNH,"
            Sql = Sql & " P.NrRegistroOC,"
            Sql = Sql & " P.DsOrgaoEmissorOC,"
            Sql = Sql & " P.DtExpedicaoOC,"
            Sql = Sql & " P.DtValidadeOC,"
            Sql = Sql & " P.cdRacaCor,"
            Sql = Sql & " P.CdDeficiente,"
            Sql = Sql & " P.cdTipoDeficiencia,"
            Sql = Sql & " P.DsObservacaoDeficiencia,"
            Sql = Sql & " P.CdNacionalidade,"
            Sql = Sql & " P.DtAnoChegada,"
            Sql = Sql & " P.tpVistoEstrangeiro,"
            Sql = Sql & " P.NrIdentidadeEstrangeiro,"
            Sql = Sql & " P.DtValidadeIdentEstrang,"
            Sql = Sql & " P.NmOrgaoEmissorRNE,"
            Sql = Sql & " P.DtExpedicaoRNE,"
            Sql = Sql & " P.NrCartProfEstrangeiro,"
            Sql = Sql & " P.DtValidadeCartProfEstrang,"
            Sql = Sql & " P.DtExpedCartProfEstrang,"
            Sql = Sql & " P.NrSerieCartProfEstrang,"
            Sql = Sql & " coalesce(P.inCertidao, 0) as inCertidao,"
            Sql = Sql & " QUERYREGIMECASAMENTO.CD_REGIME_CASAMENTO,"
            Sql = Sql & " QUERYENDERECO.cd_TipoLogradouro,"

            Sql = Sql & " P.DtPrimeiraCNH"

            Sql = Sql & " FROM "
            Sql = Sql & glfUser & ".dbo.PESSOA P"

            ' Each helper returns a subquery keyed by cdPessoa. The LEFT JOINs keep the person row
            ' when a subquery yields nothing.
            sqlQueryString = zzzMontaSqlEndereco(glfUser, rstPessoa)
            Sql = Sql & " LEFT JOIN"
            Sql = Sql & " ("
            Sql = Sql & sqlQueryString
            Sql = Sql & " ) QUERYENDERECO ON (QUERYENDERECO.cdPessoa = P.CdPessoa)"

            sqlQueryString = zzzMontaSqlGrauInstrucao(glfUser, rstPessoa)
            Sql = Sql & " LEFT JOIN"
            Sql = Sql & " ("
            Sql = Sql & sqlQueryString
            Sql = Sql & " ) QUERYINSTRUCAO ON (QUERYINSTRUCAO.cdPessoa = P.CdPessoa)"

            sqlQueryString = zzzMontaSqlEleitoral(glfUser, rstPessoa)
            Sql = Sql & " LEFT JOIN"
            Sql = Sql & " ("
            Sql = Sql & sqlQueryString
            Sql = Sql & " ) QUERYEleitoral ON (QUERYEleitoral.cdPessoa = P.CdPessoa)"

            sqlQueryString = zzzMontaSqlReservista(glfUser, rstPessoa)
            Sql = Sql & " LEFT JOIN"
            Sql = Sql & " ("
            Sql = Sql & sqlQueryString
            Sql = Sql & " ) QUERYReservista ON (QUERYReservista.cdPessoa = P.CdPessoa)"

            sqlQueryString = zzzMontaSqlCidadeNascimento(glfUser, rstPessoa)
            Sql = Sql & " LEFT JOIN"
            Sql = Sql & " ("
            Sql = Sql & sqlQueryString
            Sql = Sql & " ) QUERYCidadeNascimento ON (QUERYCidadeNascimento.cdPessoa = P.CdPessoa)"

            sqlQueryString = zzzMontaSqlRegimeCasamento(glfUser, rstPessoa)
            Sql = Sql & " LEFT JOIN"
            Sql = Sql & " ("
            Sql = Sql & sqlQueryString
            Sql = Sql & " ) QUERYREGIMECASAMENTO ON (QUERYREGIMECASAMENTO.cdPessoa = P.CdPessoa)"

            ' rstPessoa must stay open until here, because the helpers and this filter read from
            ' it.
            Sql = Sql & " WHERE P.cdPessoa = " & rstPessoa("CdPessoa").Value

            rstPessoa.Close()

            ' Runs on glbDatabaseGP; company tables are reached through the glfUser prefix.
            If Not parRetorno.LoadFromSQL(Sql, glbDatabaseGP, 0, False) Then
                LancaExcecaoSQL()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Reloads the dismissal cutoff for an instance. The default is set first, so an instance with
    ''' no PORTAL_PARAMETROS row does not inherit a value from an earlier call, nor does one whose
    ''' IN_CONSIDERADEMITIDOS is not 1. Otherwise DT_CONSIDERADEMITIDOS is kept as text.
    ''' </summary>
    Private Sub CarregarParametrosPortal(ByVal parIdInstancia As Integer)

        Dim sql As String

        Dim rstPortalParametros As DAORecordset

        sql = "SELECT * FROM PORTAL_PARAMETROS"
        glfDataLimiteDemitidos = "01/01/1900"

        If Not supCreateRecordset(sql & " WHERE ID_INSTANCIA = " & parIdInstancia, 0, Nothing, glbDatabaseGP, TipoRecordset.dbOpenDynaset, glbPlataforma, rstPortalParametros) Then
            LancaExcecaoSQL()
        End If

        If Not rstPortalParametros.EOF Then
            If rstPortalParametros("IN_CONSIDERADEMITIDOS").Value = 1 Then
                glfDataLimiteDemitidos = CStr(rstPortalParametros("DT_CONSIDERADEMITIDOS").Value)
            End If
        End If

        rstPortalParametros.Close()
    End Sub


    ''' <summary>
    ''' Builds a subquery returning the person's marital status code and description from the
    ''' company's ESTADOCIVIL, with cdPessoa as a literal so it can be joined on.
    ''' </summary>
    Private Function zzzMontaSqlEstadoCivil(ByVal parUser As String, ByVal parPessoa As DAORecordset) As String

        zzzMontaSqlEstadoCivil = "SELECT " & parPessoa("CdPessoa").Value & " as cdPessoa,"
        zzzMontaSqlEstadoCivil = zzzMontaSqlEstadoCivil & " EC.cdEstadoCivil AS CD_ESTADO_CIVIL,"
        zzzMontaSqlEstadoCivil = zzzMontaSqlEstadoCivil & " EC.dsEstadoCivil AS DS_ESTADO_CIVIL"
        zzzMontaSqlEstadoCivil = zzzMontaSqlEstadoCivil & " FROM " & parUser & ".dbo.ESTADOCIVIL EC"
        zzzMontaSqlEstadoCivil = zzzMontaSqlEstadoCivil & " WHERE EC.cdEstadoCivil = " & parPessoa("CdEstadoCivil").Value

    End Function

    ''' <summary>
    ''' Builds the address subquery in one of three shapes. With a CdLogradouro code, the address
    ''' comes from the company's PosicaoLogradouro, Logradouro, TipoLogradouro and Bairro for that
    ''' street and segment. With code 0, EnderecoPessoa is checked: a cdBairro above 0 selects a
    ''' shape joining Bairro. NULL, 0, no row or a failed query select a shape with bairro 0 and an
    ''' empty name. Example: CdLogradouro 0 and cdBairro 7 give the Bairro shape.
    ''' </summary>
    Private Function zzzMontaSqlEndereco(ByVal parUser As String, ByVal parPessoa As DAORecordset) As String

        Dim auxEnderecoPadrao As String = ""

        If parPessoa("CdLogradouro").Value = 0 Then

            auxEnderecoPadrao = "Select cdBairro From " & parUser & ".dbo.EnderecoPessoa where cdPessoa = " & parPessoa("CdPessoa").Value
            ' This call passes no recordset variable, and the result is read from glbSnapShot
            ' afterwards. The query runs on glbDatabaseGP through the glfUser prefix.
            If Not supCreateRecordset(auxEnderecoPadrao, 0, Nothing, glbDatabaseGP, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
                auxEnderecoPadrao = "N"
            Else

                If Not glbSnapShot.EOF Then
                    If IsNull(glbSnapShot("cdBairro").Value) Then
                        auxEnderecoPadrao = "N"
                    Else
                        ' A cdBairro greater than 0 after Val selects the shape that joins Bairro.
                        If Val(glbSnapShot("cdBairro").Value) > 0 Then
                            auxEnderecoPadrao = "S"
                        Else
                            auxEnderecoPadrao = "N"
                        End If
                    End If
                Else
                    auxEnderecoPadrao = "N"
                End If

                ' glbSnapShot is closed only on the path where the query succeeded.
                glbSnapShot.Close()

            End If

            If auxEnderecoPadrao = "N" Then
                zzzMontaSqlEndereco = "Select " & parPessoa("CdPessoa").Value & " as cdPessoa, "
                zzzMontaSqlEndereco = zzzMontaSqlEndereco & " PA.cdPais as CD_PAIS,"
                zzzMontaSqlEndereco = zzzMontaSqlEndereco & " PA.nmPais as NM_PAIS,"
                zzzMontaSqlEndereco = zzzMontaSqlEndereco & " UF.cduf AS CD_UF,"
                zzzMontaSqlEndereco = zzzMontaSqlEndereco & " UF.nmUF AS NM_UF,"
                zzzMontaSqlEndereco = zzzMontaSqlEndereco & " UF.sgUF AS SG_UF,"
                zzzMontaSqlEndereco = zzzMontaSqlEndereco & " M.cdMunicipio AS CD_MUNICIPIO,"
                zzzMontaSqlEndereco = zzzMontaSqlEndereco & " M.nmMunicipio AS NM_MUNICIPIO,"
                zzzMontaSqlEndereco = zzzMontaSqlEndereco & " 0 AS CD_BAIRRO,"
                zzzMontaSqlEndereco = zzzMontaSqlEndereco & " '' AS NM_BAIRRO,"
                zzzMontaSqlEndereco = zzzMontaSqlEndereco & " EP.cdTipoLogradouro AS cd_TipoLogradouro,"
                zzzMontaSqlEndereco = zzzMontaSqlEndereco & " ' ' AS DS_TIPOLOGRADOURO,"
                zzzMontaSqlEndereco = zzzMontaSqlEndereco & " ' ' AS NM_TIPOLOGRADOURO,"
                zzzMontaSqlEndereco = zzzMontaSqlEndereco & " '0' AS CD_LOGRADOURO,"
                zzzMontaSqlEndereco = zzzMontaSqlEndereco & " '0' AS NR_SEGMENTO,"
                zzzMontaSqlEndereco = zzzMontaSqlEndereco & " EP.dsEndereco AS  NM_LOGRADOURO,"
                zzzMontaSqlEndereco = zzzMontaSqlEndereco & " P.nrENdereco AS NR_ENDERECO,"
                zzzMontaSqlEndereco = zzzMontaSqlEndereco & " P.DsComplLogradouro AS DS_COMPLEMENTO,"
                zzzMontaSqlEndereco = zzzMontaSqlEndereco & " EP.CdCep AS NR_CEP"
                ' Comma joins with WHERE conditions: country, state and municipality are matched
                ' on the person's own codes.
                zzzMontaSqlEndereco = zzzMontaSqlEndereco & " FROM " & parUser & ".dbo.Pessoa P, " & parUser & ".dbo.EnderecoPessoa EP, Pais PA,  UnidadeFederacao UF, Municipio M "
                zzzMontaSqlEndereco = zzzMontaSqlEndereco & " WHERE P.cdPessoa = " & parPessoa("CdPessoa").Value
                zzzMontaSqlEndereco = zzzMontaSqlEndereco & " and P.cdPessoa = EP.cdPessoa"
                zzzMontaSqlEndereco = zzzMontaSqlEndereco & " and P.cdPais = PA.cdPais"

                zzzMontaSqlEndereco = zzzMontaSqlEndereco & " and (UF.cdUF = P.cdUF"
                zzzMontaSqlEndereco = zzzMontaSqlEndereco & " and  UF.cdPais = P.cdPais)"

                zzzMontaSqlEndereco = zzzMontaSqlEndereco & " and (M.cdMunicipio = P.cdMunicipio"
                zzzMontaSqlEndereco = zzzMontaSqlEndereco & " and  M.cdUF = P.cdUF"
                zzzMontaSqlEndereco = zzzMontaSqlEndereco & " and  M.cdPais = P.cdPais)"

            Else
                zzzMontaSqlEndereco = "Select " & parPessoa("CdPessoa").Value & " as cdPessoa, "
                zzzMontaSqlEndereco = zzzMontaSqlEndereco & " PA.cdPais as CD_PAIS,"
                zzzMontaSqlEndereco = zzzMontaSqlEndereco & " PA.nmPais as NM_PAIS,"
                zzzMontaSqlEndereco = zzzMontaSqlEndereco & " UF.cduf AS CD_UF,"
                zzzMontaSqlEndereco = zzzMontaSqlEndereco & " UF.nmUF AS NM_UF,"
                zzzMontaSqlEndereco = zzzMontaSqlEndereco & " UF.sgUF AS SG_UF,"
                zzzMontaSqlEndereco = zzzMontaSqlEndereco & " M.cdMunicipio AS CD_MUNICIPIO,"
                zzzMontaSqlEndereco = zzzMontaSqlEndereco & " M.nmMunicipio AS NM_MUNICIPIO,"
                zzzMontaSqlEndereco = zzzMontaSqlEndereco & " B.cdBairro AS CD_BAIRRO,"
                zzzMontaSqlEndereco = zzzMontaSqlEndereco & " B.nmBairro AS NM_BAIRRO,"
                zzzMontaSqlEndereco = zzzMontaSqlEndereco & " EP.cdTipoLogradouro AS cd_TipoLogradouro,"
                zzzMontaSqlEndereco = zzzMontaSqlEndereco & " ' ' AS DS_TIPOLOGRADOURO,"
                zzzMontaSqlEndereco = zzzMontaSqlEndereco & " ' ' AS NM_TIPOLOGRADOURO,"
                zzzMontaSqlEndereco = zzzMontaSqlEndereco & " '0' AS CD_LOGRADOURO,"
                zzzMontaSqlEndereco = zzzMontaSqlEndereco & " '0' AS NR_SEGMENTO,"
                zzzMontaSqlEndereco = zzzMontaSqlEndereco & " EP.dsEndereco AS  NM_LOGRADOURO,"
                zzzMontaSqlEndereco = zzzMontaSqlEndereco & " P.nrENdereco AS NR_ENDERECO,"
                zzzMontaSqlEndereco = zzzMontaSqlEndereco & " P.DsComplLogradouro AS DS_COMPLEMENTO,"
                zzzMontaSqlEndereco = zzzMontaSqlEndereco & " EP.CdCep AS NR_CEP"
                zzzMontaSqlEndereco = zzzMontaSqlEndereco & " FROM " & parUser & ".dbo.Pessoa P, " & parUser & ".dbo.EnderecoPessoa EP, Pais PA, UnidadeFederacao UF, Municipio M, " & parUser & ".dbo.Bairro B"
                zzzMontaSqlEndereco = zzzMontaSqlEndereco & " WHERE P.cdPessoa = " & parPessoa("CdPessoa").Value
                zzzMontaSqlEndereco = zzzMontaSqlEndereco & " and P.cdPessoa = EP.cdPessoa"
                zzzMontaSqlEndereco = zzzMontaSqlEndereco & " and P.cdPais = PA.cdPais"

                zzzMontaSqlEndereco = zzzMontaSqlEndereco & " and (UF.cdUF = P.cdUF"
                zzzMontaSqlEndereco = zzzMontaSqlEndereco & " and  UF.cdPais = P.cdPais)"

                zzzMontaSqlEndereco = zzzMontaSqlEndereco & " and (M.cdMunicipio = P.cdMunicipio"
                zzzMontaSqlEndereco = zzzMontaSqlEndereco & " and  M.cdUF = P.cdUF"
                zzzMontaSqlEndereco = zzzMontaSqlEndereco & " and  M.cdPais = P.cdPais)"

                zzzMontaSqlEndereco = zzzMontaSqlEndereco & " and (B.cdPais = P.cdPais"
                zzzMontaSqlEndereco = zzzMontaSqlEndereco & " and  B.cdUF = P.cdUF"
                zzzMontaSqlEndereco = zzzMontaSqlEndereco & " and  B.cdMunicipio = P.cdMunicipio"
                zzzMontaSqlEndereco = zzzMontaSqlEndereco & " and  B.cdBairro = EP.cdBairro)"

            End If
        Else
            zzzMontaSqlEndereco = "Select " & parPessoa("CdPessoa").Value & " AS cdPessoa, "
            zzzMontaSqlEndereco = zzzMontaSqlEndereco & " PA.cdPais as CD_PAIS,"
            zzzMontaSqlEndereco = zzzMontaSqlEndereco & " PA.nmPais as NM_PAIS,"
            zzzMontaSqlEndereco = zzzMontaSqlEndereco & " UF.cduf AS CD_UF,"
            zzzMontaSqlEndereco = zzzMontaSqlEndereco & " UF.nmUF AS NM_UF,"
            zzzMontaSqlEndereco = zzzMontaSqlEndereco & " UF.sgUF AS SG_UF,"
            zzzMontaSqlEndereco = zzzMontaSqlEndereco & " M.cdMunicipio AS CD_MUNICIPIO,"
            zzzMontaSqlEndereco = zzzMontaSqlEndereco & " M.nmMunicipio AS NM_MUNICIPIO,"
            zzzMontaSqlEndereco = zzzMontaSqlEndereco & " B.cdBairro AS CD_BAIRRO,"
            zzzMontaSqlEndereco = zzzMontaSqlEndereco & " B.nmBairro AS NM_BAIRRO,"
            zzzMontaSqlEndereco = zzzMontaSqlEndereco & " tl.cdTipoLogradouro AS cd_TipoLogradouro,"
            zzzMontaSqlEndereco = zzzMontaSqlEndereco & " tl.naTipoLogradouro AS DS_TIPOLOGRADOURO,"
            zzzMontaSqlEndereco = zzzMontaSqlEndereco & " tl.nmTipoLogradouro AS NM_TIPOLOGRADOURO,"
            zzzMontaSqlEndereco = zzzMontaSqlEndereco & " pl.cdLogradouro AS CD_LOGRADOURO,"
            zzzMontaSqlEndereco = zzzMontaSqlEndereco & " pl.nrSegmento AS NR_SEGMENTO,"
            zzzMontaSqlEndereco = zzzMontaSqlEndereco & " l.nmLogradouro AS  NM_LOGRADOURO,"
            ' House number and complement are taken from the PESSOA row and embedded as literals,
            ' the complement double-quoted through supDuplicaAspas.
            zzzMontaSqlEndereco = zzzMontaSqlEndereco & parPessoa("NrEndereco").Value & " AS NR_ENDERECO,"
            zzzMontaSqlEndereco = zzzMontaSqlEndereco & """" & supDuplicaAspas(parPessoa("DsComplLogradouro").Value) & """ AS DS_COMPLEMENTO,"
            zzzMontaSqlEndereco = zzzMontaSqlEndereco & " pl.cdCEP AS NR_CEP"
            zzzMontaSqlEndereco = zzzMontaSqlEndereco & " FROM Pais PA, UnidadeFederacao UF, Municipio M, " & parUser & ".dbo.Logradouro L, " & parUser & ".dbo.PosicaoLogradouro PL, " & parUser & ".dbo.TipoLogradouro TL, " & parUser & ".dbo.Bairro B"
            ' The street position is matched on the person's country, state, municipality, street
            ' and segment codes.
            zzzMontaSqlEndereco = zzzMontaSqlEndereco & " Where PL.cdPais = " & parPessoa("cdPais").Value
            zzzMontaSqlEndereco = zzzMontaSqlEndereco & " and   PL.cdUF = " & parPessoa("cdUF").Value
            zzzMontaSqlEndereco = zzzMontaSqlEndereco & " and   PL.cdMunicipio = " & parPessoa("cdMunicipio").Value
            zzzMontaSqlEndereco = zzzMontaSqlEndereco & " and   PL.cdLogradouro = " & parPessoa("CdLogradouro").Value
            zzzMontaSqlEndereco = zzzMontaSqlEndereco & " and   PL.nrSegmento = " & parPessoa("nrSegmento").Value
            zzzMontaSqlEndereco = zzzMontaSqlEndereco & " and   PA.cdPais = PL.cdPais"

            zzzMontaSqlEndereco = zzzMontaSqlEndereco & " and  (UF.cdUF = PL.cdUF"
            zzzMontaSqlEndereco = zzzMontaSqlEndereco & " and   UF.cdPais = PL.cdPais)"

            zzzMontaSqlEndereco = zzzMontaSqlEndereco & " and  (M.cdMunicipio = PL.cdMunicipio"
            zzzMontaSqlEndereco = zzzMontaSqlEndereco & " and   M.cdUF = PL.cdUF"
            zzzMontaSqlEndereco = zzzMontaSqlEndereco & " and   M.cdPais = PL.cdPais)"

            zzzMontaSqlEndereco = zzzMontaSqlEndereco & " and  (L.cdMunicipio = PL.cdMunicipio"
            zzzMontaSqlEndereco = zzzMontaSqlEndereco & " and   L.cdUF = PL.cdUF"
            zzzMontaSqlEndereco = zzzMontaSqlEndereco & " and   L.cdPais = PL.cdPais"
            zzzMontaSqlEndereco = zzzMontaSqlEndereco & " and   L.cdLogradouro = " & parPessoa("CdLogradouro").Value & ")"
            zzzMontaSqlEndereco = zzzMontaSqlEndereco & " and   TL.cdTipoLogradouro = PL.cdTipoLogradouro"

            zzzMontaSqlEndereco = zzzMontaSqlEndereco & " and  (B.cdBairro = PL.cdBairro"
            zzzMontaSqlEndereco = zzzMontaSqlEndereco & " and   B.cdUF = PL.cdUF"
            zzzMontaSqlEndereco = zzzMontaSqlEndereco & " and   B.cdMunicipio = PL.cdMunicipio"
            zzzMontaSqlEndereco = zzzMontaSqlEndereco & " and   B.cdPais = PL.cdPais)"

        End If

    End Function

    ''' <summary>
    ''' Builds a subquery for the person's instruction record: EVENTOFUNCIONAL rows of the company's
    ''' instruction event with cdMatricula 0 and sqContrato 0. These are joined to the grade in
    ''' EventoOcorrencia and, optionally, the course in EventoOcorrenciaNivel. Those two tables have
    ''' no prefix, so they resolve in the database the outer query runs on.
    ''' </summary>
    Private Function zzzMontaSqlGrauInstrucao(ByVal parUser As String, ByVal parPessoa As DAORecordset) As String

        zzzMontaSqlGrauInstrucao = "SELECT " & parPessoa("CdPessoa").Value & " as cdPessoa,"
        zzzMontaSqlGrauInstrucao = zzzMontaSqlGrauInstrucao & " EO.cdOcorrencia AS CD_GRAUINSTRUCAO,"
        zzzMontaSqlGrauInstrucao = zzzMontaSqlGrauInstrucao & " EO.dsOcorrencia AS DS_GRAUINSTRUCAO,"
        zzzMontaSqlGrauInstrucao = zzzMontaSqlGrauInstrucao & " EN.cdNivel AS CD_CURSOINSTRUCAO,"
        zzzMontaSqlGrauInstrucao = zzzMontaSqlGrauInstrucao & " EN.dsNivel AS DS_CURSOINSTRUCAO,"
        zzzMontaSqlGrauInstrucao = zzzMontaSqlGrauInstrucao & " EF.dtEventoOcorrencia AS DT_CONCLUSAO_INSTRUCAO"
        zzzMontaSqlGrauInstrucao = zzzMontaSqlGrauInstrucao & " FROM " & parUser & ".dbo.EVENTOFUNCIONAL EF"
        zzzMontaSqlGrauInstrucao = zzzMontaSqlGrauInstrucao & " INNER JOIN EventoOcorrencia EO ON (EO.cdEvento = EF.cdEvento AND EO.cdOcorrencia = EF.cdOcorrencia)"
        zzzMontaSqlGrauInstrucao = zzzMontaSqlGrauInstrucao & " LEFT JOIN EventoOcorrenciaNivel EN ON (EN.cdEvento = EF.cdEvento AND EN.cdOcorrencia = EF.cdOcorrencia AND EN.cdNivel = EF.cdNivel)"
        zzzMontaSqlGrauInstrucao = zzzMontaSqlGrauInstrucao & " WHERE EF.cdPessoa = " & parPessoa("CdPessoa").Value
        zzzMontaSqlGrauInstrucao = zzzMontaSqlGrauInstrucao & " AND EF.cdMatricula = 0"
        zzzMontaSqlGrauInstrucao = zzzMontaSqlGrauInstrucao & " AND EF.sqContrato = 0"
        zzzMontaSqlGrauInstrucao = zzzMontaSqlGrauInstrucao & " AND EF.cdEvento = (SELECT cdEventoinstrucao FROM " & parUser & ".dbo.EMPRESA)"
    End Function

    ''' <summary>
    ''' Builds the electoral city subquery from cdCidadeEleitoral and cdUFCartEleitor, matched
    ''' against the person's cdPais. The query is run once as a test. With no match, a one-row
    ''' fallback of blanks over Municipio replaces it, so the form gets spaces instead of NULLs.
    ''' </summary>
    Private Function zzzMontaSqlEleitoral(ByVal parUser As String, ByVal parPessoa As DAORecordset) As String

        Dim rstEleitoral As DAORecordset
        zzzMontaSqlEleitoral = "SELECT " & parPessoa("CdPessoa").Value & " as cdPessoa, M.nmMunicipio AS NM_MUNICIPIO_ELEITOR , UF.sgUF AS SG_UF_ELEITOR"
        zzzMontaSqlEleitoral = zzzMontaSqlEleitoral & " FROM Municipio M"
        zzzMontaSqlEleitoral = zzzMontaSqlEleitoral & " INNER JOIN UNIDADEFEDERACAO UF ON (UF.cdPais = " & parPessoa("cdPais").Value & " AND UF.cdUF = " & parPessoa("cdUFCartEleitor").Value & ")"
        zzzMontaSqlEleitoral = zzzMontaSqlEleitoral & " Where M.cdPais = " & parPessoa("cdPais").Value
        zzzMontaSqlEleitoral = zzzMontaSqlEleitoral & " AND M.cdUF = " & parPessoa("cdUFCartEleitor").Value
        zzzMontaSqlEleitoral = zzzMontaSqlEleitoral & " AND M.cdMunicipio = " & parPessoa("cdCidadeEleitoral").Value

        If Not supCreateRecordset(zzzMontaSqlEleitoral, 0, Nothing, glbDatabaseGP, TipoRecordset.dbOpenDynaset, glbPlataforma, rstEleitoral) Then
            LancaExcecaoSQL()
        End If

        If rstEleitoral.EOF Then
            ' TOP 1 over Municipio gives one row with blank fields, provided Municipio has at
            ' least one row.
            zzzMontaSqlEleitoral = "SELECT top 1 " & parPessoa("CdPessoa").Value & " as cdPessoa, ' ' AS NM_MUNICIPIO_ELEITOR , ' ' AS SG_UF_ELEITOR"
            zzzMontaSqlEleitoral = zzzMontaSqlEleitoral & " FROM Municipio"
        End If

        rstEleitoral.Close()

    End Function

    ''' <summary>
    ''' Same test-and-fallback pattern as zzzMontaSqlEleitoral, using the reservist card's country,
    ''' state and city codes.
    ''' </summary>
    Private Function zzzMontaSqlReservista(ByVal parUser As String, ByVal parPessoa As DAORecordset) As String

        Dim rstEleitoral As DAORecordset
        zzzMontaSqlReservista = "SELECT " & parPessoa("CdPessoa").Value & " as cdPessoa, M.nmMunicipio AS NM_MUNICIPIO_RESERVISTA , UF.sgUF AS SG_UF_RESERVISTA"
        zzzMontaSqlReservista = zzzMontaSqlReservista & " FROM Municipio M"
        zzzMontaSqlReservista = zzzMontaSqlReservista & " INNER JOIN UNIDADEFEDERACAO UF ON (UF.cdPais = " & parPessoa("cdPaisCartReservista").Value & " AND UF.cdUF = " & parPessoa("cdUFCartReservista").Value & ")"
        zzzMontaSqlReservista = zzzMontaSqlReservista & " WHERE M.cdPais = " & parPessoa("cdPaisCartReservista").Value
        zzzMontaSqlReservista = zzzMontaSqlReservista & " AND M.cdUF = " & parPessoa("cdUFCartReservista").Value
        zzzMontaSqlReservista = zzzMontaSqlReservista & " AND M.cdMunicipio = " & parPessoa("cdCidadeCartReservista").Value

        If Not supCreateRecordset(zzzMontaSqlReservista, 0, Nothing, glbDatabaseGP, TipoRecordset.dbOpenDynaset, glbPlataforma, rstEleitoral) Then
            LancaExcecaoSQL()
        End If

        If rstEleitoral.EOF Then
            zzzMontaSqlReservista = "SELECT top 1 " & parPessoa("CdPessoa").Value & " as cdPessoa, ' ' AS NM_MUNICIPIO_RESERVISTA , ' ' AS SG_UF_RESERVISTA"
            zzzMontaSqlReservista = zzzMontaSqlReservista & " FROM Municipio"
        End If

        rstEleitoral.Close()

    End Function

    ''' <summary>
    ''' Birth city lookup: the country comes from cdPaisNascimento, the state from its abbreviation
    ''' SgEstadoNascimento in single quotes, and the city from cdCidadeNascimento. With no match,
    ''' the fallback returns code 0 and a blank name.
    ''' </summary>
    Private Function zzzMontaSqlCidadeNascimento(ByVal parUser As String, ByVal parPessoa As DAORecordset) As String

        Dim rstEleitoral As DAORecordset
        zzzMontaSqlCidadeNascimento = "SELECT " & parPessoa("CdPessoa").Value & " as cdPessoa, M.cdMunicipio AS CD_CIDADE_NASCIMENTO , M.nmMunicipio AS DS_CIDADE_NASCIMENTO"
        zzzMontaSqlCidadeNascimento = zzzMontaSqlCidadeNascimento & " FROM Municipio M"
        zzzMontaSqlCidadeNascimento = zzzMontaSqlCidadeNascimento & " INNER JOIN Pais P ON (P.cdPais = " & parPessoa("cdPaisNascimento").Value & ")"
        zzzMontaSqlCidadeNascimento = zzzMontaSqlCidadeNascimento & " INNER JOIN UnidadeFederacao UF ON (UF.cdPais = P.cdPais AND UF.sgUF = '" & parPessoa("SgEstadoNascimento").Value & "')"
        zzzMontaSqlCidadeNascimento = zzzMontaSqlCidadeNascimento & " WHERE M.cdPais = P.cdPais"
        zzzMontaSqlCidadeNascimento = zzzMontaSqlCidadeNascimento & " AND M.cdUF = UF.cdUF"
        zzzMontaSqlCidadeNascimento = zzzMontaSqlCidadeNascimento & " AND M.cdMunicipio = " & parPessoa("cdCidadeNascimento").Value

        If Not supCreateRecordset(zzzMontaSqlCidadeNascimento, 0, Nothing, glbDatabaseGP, TipoRecordset.dbOpenDynaset, glbPlataforma, rstEleitoral) Then
            LancaExcecaoSQL()
        End If

        If rstEleitoral.EOF Then
            zzzMontaSqlCidadeNascimento = "SELECT top 1 " & parPessoa("CdPessoa").Value & " as cdPessoa, 0 AS CD_CIDADE_NASCIMENTO , ' ' AS DS_CIDADE_NASCIMENTO"
            zzzMontaSqlCidadeNascimento = zzzMontaSqlCidadeNascimento & " FROM Municipio"
        End If

        rstEleitoral.Close()

    End Function

    ''' <summary>
    ''' Builds a subquery for the person's marriage regime code and description from
    ''' REGIMECASAMENTO, with cdPessoa as a literal join key.
    ''' </summary>
    Private Function zzzMontaSqlRegimeCasamento(ByVal parUser As String, ByVal parPessoa As DAORecordset) As String

        zzzMontaSqlRegimeCasamento = "SELECT " & parPessoa("CdPessoa").Value & " as cdPessoa,"
        zzzMontaSqlRegimeCasamento = zzzMontaSqlRegimeCasamento & " RC.cdRegimeCasamento AS CD_REGIME_CASAMENTO,"
        zzzMontaSqlRegimeCasamento = zzzMontaSqlRegimeCasamento & " RC.dsRegimeCasamento AS DS_REGIME_CASAMENTO"
        zzzMontaSqlRegimeCasamento = zzzMontaSqlRegimeCasamento & " FROM REGIMECASAMENTO RC"
        zzzMontaSqlRegimeCasamento = zzzMontaSqlRegimeCasamento & " WHERE RC.cdRegimeCasamento = " & parPessoa("cdRegimeCasamento").Value

    End Function

    ''' <summary>
    ''' Appends a value to a comma-separated list unless InStr already finds it as a substring.
    ''' Because the test is by substring, adding 1 to the list 12,30 leaves it unchanged, while
    ''' adding 4 gives 12,30,4. An empty list becomes just the value.
    ''' </summary>
    Private Sub AdicionaRegistroLista(ByRef parListaRegistros, parNovoRegistro)
        If InStr(parListaRegistros, parNovoRegistro) = 0 Then
            If Len6(parListaRegistros) > 0 Then
                parListaRegistros = parListaRegistros & "," & parNovoRegistro
            Else
                parListaRegistros = parNovoRegistro
            End If
        End If
    End Sub

End Class
