Option Explicit On

Imports SULibrary.modSUSQL
Imports VBLibrary
Imports SULibrary

Public Class clsHistoricoTSReversao

    Private Const CAMPOTABELA_DTDE As String = "DT_DE"
    Private Const CAMPOTABELA_DTATE As String = "DT_ATE"
    Private Const CAMPOTABELA_CDMATRICULA As String = "CD_MATRICULA"
    Private Const CAMPOTABELA_SQCONTRATO As String = "SQ_CONTRATO"
    Private Const CAMPOTABELA_TIPOMOVIMENTO As String = "CD_TIPO_MOVIMENTO"

    Public ReadOnly Property Campo_DtInicial() As String
        Get
            Campo_DtInicial = CAMPOTABELA_DTDE
        End Get
    End Property

    Public ReadOnly Property Campo_DtFinal() As String
        Get
            Campo_DtFinal = CAMPOTABELA_DTATE
        End Get
    End Property

    Public ReadOnly Property Campo_cdMatricula() As String
        Get
            Campo_cdMatricula = CAMPOTABELA_CDMATRICULA
        End Get
    End Property

    Public ReadOnly Property Campo_sqContrato() As String
        Get
            Campo_sqContrato = CAMPOTABELA_SQCONTRATO
        End Get
    End Property

    Public ReadOnly Property Campo_TipoMovimento() As String
        Get
            Campo_TipoMovimento = CAMPOTABELA_TIPOMOVIMENTO
        End Get
    End Property

    Public Function MovimentoPeriodoMatricula(ByVal parcdMatricula As Integer, _
                                              ByVal parsqContrato As Short, _
                                              ByVal parCondicao As String) As clsContainer

        Dim sql As String = ""

        Try

            If parCondicao = "" Then
                parCondicao = "1=1"
            End If

            sql = "SELECT * " & _
                  "FROM HISTORICO_TEMPO_SERVICO_REVERSAO " & _
                  "WHERE " & parCondicao

            MovimentoPeriodoMatricula = New clsContainer
            Call MovimentoPeriodoMatricula.LoadFromSQL(sql, glbDatabaseEmpresaODBC, 0, False)

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Function


    Public Function ValidaMovtoComAdmissao(ByVal parcdMatricula As Integer, _
                                           ByVal parsqContrato As Short, _
                                           ByVal pardtReferencia As Date, _
                                           ByRef parMensagemRetorno As String) As Boolean

        Try

            ValidaMovtoComAdmissao = False

            Dim rsTMP As DAORecordset = Nothing

            If supCreateRecordset("SELECT TOP 1 dtAdmissao, dtRescisao " & _
                                  "FROM Funcionario " & _
                                  "WHERE cdMatricula = " & CStr(parcdMatricula) & _
                                  " AND sqContrato=" & CStr(parsqContrato), , , glbDatabaseEmpresaODBC, , glbPlataforma, rsTMP) Then

                If pardtReferencia < rsTMP("dtAdmissao").Value Then
                    parMensagemRetorno = "Data não pode ser inferior a Data de Admissão."
                Else
                    ValidaMovtoComAdmissao = True
                End If

            End If

            If rsTMP IsNot Nothing Then
                Call rsTMP.Close()
            End If

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Function

    Default Public ReadOnly Property dsTipoInscricaoTS(ByVal parTipoInscricao As Byte) As String
        Get
            dsTipoInscricaoTS = zzzRetornaDsTipoInscricao(CType(parTipoInscricao, TipoInscricaoTS))
        End Get
    End Property

    Public ReadOnly Property dsAbrevTpMovtoHistoricoTS(ByVal partpMovimento As Enums.TipoMovtoHistoricoTS) As String
        Get
            dsAbrevTpMovtoHistoricoTS = zzzRetornaDsAbrevTipoMovimento(partpMovimento)
        End Get
    End Property

    Public ReadOnly Property dsTpMovtoHistoricoTS(ByVal partpMovimento As Enums.TipoMovtoHistoricoTS) As String
        Get
            dsTpMovtoHistoricoTS = zzzRetornaDsTipoMovimento(partpMovimento)
        End Get
    End Property

    Private Function funCamposPreenchidos(ByVal parDados As clsContainer) As Boolean
        funCamposPreenchidos = True

        If parDados.Fields(CAMPOTABELA_TIPOMOVIMENTO).AsString = "" Then
            funCamposPreenchidos = False
        ElseIf parDados.Fields(CAMPOTABELA_DTDE).AsString = "" Then
            funCamposPreenchidos = False
        ElseIf parDados.Fields(CAMPOTABELA_DTATE).AsString = "" Then
            funCamposPreenchidos = False
        ElseIf parDados.Fields("CD_VINCULO_EMPREGATICIO").AsString = "" Then
            funCamposPreenchidos = False
        ElseIf parDados.Fields("CD_AGENTE_NOCIVO").AsString = "" Then
            funCamposPreenchidos = False
        End If

    End Function

    Friend Structure typCodFaixaTempo
        Dim cdFaixa As Short
        Dim INSITUACAO As Short
        Dim cdMatricula As Integer
        Dim Sqcontrato As Short
        Dim dtDe As String
        Dim dtAte As String
        Dim CDTIPOMOV As Short
    End Structure

    Private Function buscaFaixasTempos(ByVal parMatricula As Integer,
                                       ByVal parContrato As Short,
                                       ByVal parDados As clsContainer) As typCodFaixaTempo()

        Dim rsTmp As DAORecordset

        Dim result(0) As typCodFaixaTempo

        parDados.MoveFirst()

        While Not parDados.EOF

            If parDados.Fields("PKID").Value <> 0 Then

                If supCreateRecordset("SELECT cft.*, cft.IN_SITUACAO as FAIXA_SITUACAO " &
                                      " FROM HISTORICO_TEMPO_SERVICO_REVERSAO htsr, HISTORICO_TEMPO_SERVICO_REV_FAIXA cft" &
                                      " WHERE cft.FK_HISTORICO_TEMPO_SERVICO_REVERSAO=htsr.PKID " &
                                      " AND htsr.PKID = " & parDados.Fields("PKID").AsString, 0,
                                      glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                                      , glbPlataforma, rsTmp) Then

                    While Not rsTmp.EOF

                        ReDim Preserve result(VB6ArrayMethods.UBound6(result, 1) + 1)

                        result(VB6ArrayMethods.UBound6(result, 1)).cdFaixa = rsTmp("CD_FAIXA").Value
                        result(VB6ArrayMethods.UBound6(result, 1)).CDTIPOMOV = parDados.Fields(CAMPOTABELA_TIPOMOVIMENTO).AsInteger
                        result(VB6ArrayMethods.UBound6(result, 1)).dtAte = parDados.Fields(CAMPOTABELA_DTATE).AsString
                        result(VB6ArrayMethods.UBound6(result, 1)).dtDe = parDados.Fields(CAMPOTABELA_DTDE).AsString
                        result(VB6ArrayMethods.UBound6(result, 1)).cdMatricula = parMatricula
                        result(VB6ArrayMethods.UBound6(result, 1)).Sqcontrato = parContrato
                        result(VB6ArrayMethods.UBound6(result, 1)).INSITUACAO = rsTmp("FAIXA_SITUACAO").Value

                        rsTmp.MoveNext()

                    End While

                Else
                    Exit Function
                End If

            Else
                ReDim Preserve result(VB6ArrayMethods.UBound6(result, 1) + 1)

                result(VB6ArrayMethods.UBound6(result, 1)).cdFaixa = 0
                result(VB6ArrayMethods.UBound6(result, 1)).CDTIPOMOV = parDados.Fields(CAMPOTABELA_TIPOMOVIMENTO).AsInteger
                result(VB6ArrayMethods.UBound6(result, 1)).dtAte = parDados.Fields(CAMPOTABELA_DTATE).AsString
                result(VB6ArrayMethods.UBound6(result, 1)).dtDe = parDados.Fields(CAMPOTABELA_DTDE).AsString
                result(VB6ArrayMethods.UBound6(result, 1)).cdMatricula = parMatricula
                result(VB6ArrayMethods.UBound6(result, 1)).Sqcontrato = parContrato
                result(VB6ArrayMethods.UBound6(result, 1)).INSITUACAO = 0

            End If

            parDados.MoveNext()

        End While

        buscaFaixasTempos = result
    End Function

    Public Function Grava(ByVal Loccdpessoa As Integer,
                          ByVal LoccdMatricula As Integer,
                          ByVal locSqcontrato As Short,
                          ByVal parDados As clsContainer) As Boolean

        Dim sql As String

        Dim rsFaixaApura As DAORecordset
        Dim i As Short
        Dim Insc As String = ""
        Dim arrayFaixaTempo(0) As typCodFaixaTempo

        sql = "DELETE * FROM HISTORICO_TEMPO_SERVICO_REV_FAIXA "

        arrayFaixaTempo = buscaFaixasTempos(LoccdMatricula, locSqcontrato, parDados)

        parDados.MoveFirst()

        sql = sql & " WHERE FK_HISTORICO_TEMPO_SERVICO_REVERSAO in ("

        sql = sql & "SELECT PKID FROM HISTORICO_TEMPO_SERVICO_REVERSAO "

        sql = sql & " WHERE CD_MATRICULA = " & LoccdMatricula

        sql = sql & " AND SQ_CONTRATO = " & locSqcontrato & ")"

        If supCreateRecordset(sql, , , glbDatabaseEmpresaODBC, , glbPlataforma) Then

            sql = "Delete * from  HISTORICO_TEMPO_SERVICO_REVERSAO"

            sql = sql & " where CD_MATRICULA =" & LoccdMatricula

            sql = sql & "   and SQ_CONTRATO =" & locSqcontrato

            If supCreateRecordset(sql, , , glbDatabaseEmpresaODBC, , glbPlataforma) Then

                parDados.MoveFirst()

                While Not parDados.EOF

                    If funCamposPreenchidos(parDados) Then

                        sql = "INSERT INTO HISTORICO_TEMPO_SERVICO_REVERSAO VALUES ( "
                        sql = sql & Loccdpessoa
                        sql = sql & ", " & parDados.Fields(CAMPOTABELA_DTDE).SQLDate
                        sql = sql & ", " & parDados.Fields(CAMPOTABELA_DTATE).SQLDate
                        sql = sql & "," & LoccdMatricula
                        sql = sql & "," & locSqcontrato
                        sql = sql & "," & parDados.Fields(CAMPOTABELA_TIPOMOVIMENTO).AsInteger
                        sql = sql & "," & parDados.Fields("CD_TIPO_EMPRESA").AsInteger
                        sql = sql & "," & parDados.Fields("CD_VINCULO_EMPREGATICIO").AsInteger
                        sql = sql & "," & parDados.Fields("CD_AGENTE_NOCIVO").AsInteger
                        sql = sql & ",'" & Replace(parDados.Fields("NM_CARGO").AsString, "'", "''") & "'"
                        sql = sql & ",'" & Replace(parDados.Fields("NM_EMPRESA").AsString, "'", "''") & "'"

                        Insc = Replace(parDados.Fields("NR_INSCRICAO").AsString, ".", "")
                        Insc = Replace(Insc, "/", "")
                        Insc = Replace(Insc, "-", "")

                        sql = sql & ",'" & Insc & "'"
                        sql = sql & "," & parDados.Fields("TP_INSCRICAO").AsInteger
                        sql = sql & ",'" & Replace(parDados.Fields("DS_SITUACAO").AsString, "'", "''") & "'"

                        If parDados.Fields("IN_SITUACAO").AsInteger = True Then
                            sql = sql & ", " & parDados.Fields("IN_SITUACAO").AsInteger
                        Else
                            sql = sql & ", 0"
                        End If

                        sql = sql & ")"

                        If Not supCreateRecordset(sql, , , glbDatabaseEmpresaODBC, , glbPlataforma) Then
                            Exit Function
                        End If

                    End If

                    parDados.MoveNext()

                End While

                For i = 1 To VB6ArrayMethods.UBound6(arrayFaixaTempo, 1)

                    sql = "SELECT TOP(1) PKID FROM HISTORICO_TEMPO_SERVICO_REVERSAO "
                    sql = sql & " WHERE CD_MATRICULA = " & arrayFaixaTempo(i).cdMatricula
                    sql = sql & " AND SQ_CONTRATO = " & arrayFaixaTempo(i).Sqcontrato
                    sql = sql & " AND CD_TIPO_MOVIMENTO = " & arrayFaixaTempo(i).CDTIPOMOV
                    sql = sql & " AND DT_DE = '" & VB6Methods.Format6(arrayFaixaTempo(i).dtDe, "mm/dd/yyyy", 0, 0) & "'"
                    sql = sql & " AND DT_ATE = '" & VB6Methods.Format6(arrayFaixaTempo(i).dtAte, "mm/dd/yyyy", 0, 0) & "'"

                    If Not supCreateRecordset(sql, , glbDataBaseEmpresa, glbDatabaseEmpresaODBC, , glbPlataforma, rsFaixaApura) Then
                        Exit Function
                    End If

                    If Not rsFaixaApura.EOF Then

                        sql = "INSERT INTO HISTORICO_TEMPO_SERVICO_REV_FAIXA VALUES ("

                        sql = sql & rsFaixaApura("PKID").Value

                        sql = sql & ", " & arrayFaixaTempo(i).cdFaixa

                        sql = sql & ", " & arrayFaixaTempo(i).INSITUACAO & ")"

                        If Not supCreateRecordset(sql, , , glbDatabaseEmpresaODBC, , glbPlataforma) Then

                            Exit Function

                        End If

                    End If

                Next i

                AtualizaFaixadeTempoServico(LoccdMatricula, locSqcontrato)
                Grava = True

            End If

        End If

    End Function

    Public Function Exclui(ByVal parDados As clsContainer) As Boolean

        Dim sql As String

        sql = "DELETE * FROM HISTORICO_TEMPO_SERVICO_REV_FAIXA "

        sql = sql & " WHERE FK_HISTORICO_TEMPO_SERVICO_REVERSAO in ("

        sql = sql & "SELECT PKID FROM HISTORICO_TEMPO_SERVICO_REVERSAO "

        sql = sql & " WHERE CD_MATRICULA = " & parDados.Fields(CAMPOTABELA_CDMATRICULA).AsInteger

        sql = sql & " AND SQ_CONTRATO = " & parDados.Fields(CAMPOTABELA_SQCONTRATO).AsInteger & ")"

        If supCreateRecordset(sql, , , glbDatabaseEmpresaODBC, , glbPlataforma) Then

            sql = "Delete * from  HISTORICO_TEMPO_SERVICO_REVERSAO"

            sql = sql & " where CD_MATRICULA =" & parDados.Fields(CAMPOTABELA_CDMATRICULA).AsInteger

            sql = sql & "   and SQ_CONTRATO =" & parDados.Fields(CAMPOTABELA_SQCONTRATO).AsInteger

            If supCreateRecordset(sql, , , glbDatabaseEmpresaODBC, , glbPlataforma) Then

                AtualizaFaixadeTempoServico(parDados.Fields(CAMPOTABELA_CDMATRICULA).AsInteger,
                                            parDados.Fields(CAMPOTABELA_SQCONTRATO).AsInteger)

                Return True

            End If

        End If

    End Function

    Public Function Consulta(ByVal parMatricula As String, ByVal parContrato As String, ByVal parDados As clsContainer) As Boolean

        Dim sql As String
        Dim cdMatricula As Integer
        Dim sqContrato As Integer

        sql = ""

        If Not (parMatricula = "" Or parMatricula = "0") AndAlso parContrato <> "" _
           AndAlso Integer.TryParse(parMatricula, cdMatricula) _
           AndAlso Integer.TryParse(parContrato, sqContrato) Then
            parDados.MoveFirst()

            sql = "SELECT HISTORICO_TEMPO_SERVICO_REVERSAO.*, "

            sql = sql & " dsVinculoEmpregaticio as DS_VINCULO_EMPREGATICIO, "

            sql = sql & " AgenteNocivo.dsAgenteNocivo as DS_AGENTE_NOCIVO, "

            sql = sql & " TipoEmpresa.dsTipoEmpresa as DS_TIPO_EMPRESA "

            sql = sql & " FROM VinculoEmpregaticio, HISTORICO_TEMPO_SERVICO_REVERSAO  "

            sql = sql & " left join AgenteNocivo on AgenteNocivo.cdAgenteNocivo = HISTORICO_TEMPO_SERVICO_REVERSAO.CD_AGENTE_NOCIVO "

            sql = sql & " left join TipoEmpresa on TipoEmpresa.cdTipoEmpresa = HISTORICO_TEMPO_SERVICO_REVERSAO.CD_TIPO_EMPRESA"

            sql = sql & " where CD_MATRICULA = " & CStr(cdMatricula)

            sql = sql & " AND SQ_CONTRATO = " & CStr(sqContrato)

            sql = sql & " AND VinculoEmpregaticio.cdVinculoEmpregaticio = HISTORICO_TEMPO_SERVICO_REVERSAO.CD_VINCULO_EMPREGATICIO "

            If parDados.LoadFromSQL(sql, glbDatabaseEmpresaODBC, 0, False) Then
                Consulta = True
            End If
        End If

    End Function

    Public Function NrDiasTipoMovimento(ByVal parcdMatricula As Integer,
                                        ByVal parsqContrato As Short,
                                        ByVal pardtInicial As Date,
                                        ByVal pardtFinal As Date,
                                        ByVal parTipoMovimento As Enums.TipoMovtoHistoricoTS)

        Dim rsTMP As New clsContainer
        Dim SQL As String = ""

        NrDiasTipoMovimento = CDec(0)

        Try

            SQL = "SELECT COALESCE(SUM(NRDIAS), 0) AS NR_TOTAL_DIAS "

            SQL = SQL & " FROM ("

            SQL = SQL & "  SELECT "
            SQL = SQL & "   (DATEDIFF(D, DTPERIODOINICIAL, DTPERIODOFINAL) + 1) AS NRDIAS"

            SQL = SQL & "  FROM"

            SQL = SQL & "   ( SELECT"

            SQL = SQL & "   CASE WHEN HISTORICOTS.DT_DE < " & funSQLAjustaData(pardtInicial) & " THEN " & funSQLAjustaData(pardtInicial) & " ELSE HISTORICOTS.DT_DE " & " END " & " AS DTPERIODOINICIAL,"

            SQL = SQL & "   CASE WHEN HISTORICOTS.DT_ATE > " & funSQLAjustaData(pardtFinal) & "  THEN" & " " & funSQLAjustaData(pardtFinal) & "   ELSE HISTORICOTS.DT_ATE END " & " AS DTPERIODOFINAL"
            SQL = SQL & "     FROM"
            SQL = SQL & "   HISTORICO_TEMPO_SERVICO_REVERSAO AS HISTORICOTS"

            SQL = SQL & "     WHERE " & " CD_TIPO_MOVIMENTO = " & parTipoMovimento
            SQL = SQL & "     AND" & " CD_MATRICULA = " & parcdMatricula
            SQL = SQL & "     AND" & " SQ_CONTRATO = " & parsqContrato

            SQL = SQL & "     AND" & " (" & "      (" & funSQLAjustaData(pardtInicial) & " < DT_DE OR " & funSQLAjustaData(pardtInicial) & " BETWEEN DT_DE AND DT_ATE )"

            SQL = SQL & "      AND" & " ( " & funSQLAjustaData(pardtFinal) & " >= DT_DE ) "
            SQL = SQL & "      ) "

            SQL = SQL & "   ) AS MOVIMENTO_HISTORICO "

            SQL = SQL & " ) AS TABELA_NUMERO_DIAS"

            If rsTMP.LoadFromSQL(SQL, glbDatabaseEmpresaODBC, 0, False) Then

                NrDiasTipoMovimento = CType(rsTMP.Fields("NR_TOTAL_DIAS").Value, Decimal)

            End If

            rsTMP = Nothing

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try


    End Function

    Friend Enum TipoInscricaoTS
        CNPJ = &H1
        CPF = &H2
        CEI = &H3
    End Enum

    Public ReadOnly Property TipoInscricaoTSCEI() As Byte
        Get
            Return CType(TipoInscricaoTS.CEI, Byte)
        End Get
    End Property

    Public ReadOnly Property TipoInscricaoTSCPF() As Byte
        Get
            Return CType(TipoInscricaoTS.CPF, Byte)
        End Get
    End Property

    Public ReadOnly Property TipoInscricaoTSCNPJ() As Byte
        Get
            Return CType(TipoInscricaoTS.CNPJ, Byte)
        End Get
    End Property

    Private Function zzzRetornaDsTipoInscricao(ByVal partpInscricao As TipoInscricaoTS) As String

        zzzRetornaDsTipoInscricao = ""

        Select Case partpInscricao
            Case TipoInscricaoTS.CNPJ
                zzzRetornaDsTipoInscricao = "CNPJ"
            Case TipoInscricaoTS.CPF
                zzzRetornaDsTipoInscricao = "CPF"
            Case TipoInscricaoTS.CEI
                zzzRetornaDsTipoInscricao = "CEI"
            Case Else
                zzzRetornaDsTipoInscricao = ""
        End Select

    End Function

    Private Function zzzRetornaDsTipoMovimento(ByVal partpMovimento As Enums.TipoMovtoHistoricoTS) As String

        zzzRetornaDsTipoMovimento = ""

        Select Case partpMovimento
            Case Enums.TipoMovtoHistoricoTS.AdicionaldeTransfdeEmpresaOrgao
                zzzRetornaDsTipoMovimento = "Adicional de transf. de Empresa/Órgão"
            Case Enums.TipoMovtoHistoricoTS.ReducaoPorTransfParaEmpresaOrgao
                zzzRetornaDsTipoMovimento = "Redução por transf. para Empresa/Órgão"
            Case Enums.TipoMovtoHistoricoTS.ReversaodeLicencaPremio
                zzzRetornaDsTipoMovimento = "Reversão de Licença Prêmio"
            Case Enums.TipoMovtoHistoricoTS.ProrrogacaodeBeneficioLei173_20
                zzzRetornaDsTipoMovimento = "Prorrogação de Benefício (Lei 173/20)"
            Case Else
                zzzRetornaDsTipoMovimento = ""
        End Select

    End Function

    Private Function zzzRetornaDsAbrevTipoMovimento(ByVal partpMovimento As Enums.TipoMovtoHistoricoTS) As String

        zzzRetornaDsAbrevTipoMovimento = ""

        Select Case partpMovimento
            Case Enums.TipoMovtoHistoricoTS.AdicionaldeTransfdeEmpresaOrgao
                zzzRetornaDsAbrevTipoMovimento = "Adicional"
            Case Enums.TipoMovtoHistoricoTS.ReducaoPorTransfParaEmpresaOrgao
                zzzRetornaDsAbrevTipoMovimento = "Redução"
            Case Enums.TipoMovtoHistoricoTS.ReversaodeLicencaPremio
                zzzRetornaDsAbrevTipoMovimento = "Reversão"
            Case Enums.TipoMovtoHistoricoTS.ProrrogacaodeBeneficioLei173_20
                zzzRetornaDsAbrevTipoMovimento = "Lei 173/20"
            Case Else
                zzzRetornaDsAbrevTipoMovimento = ""
        End Select

    End Function

    Private Sub AtualizaFaixadeTempoServico(ByVal parMatric As Integer, ByVal parContrato As Integer)

        Dim sncHistoricoTS As New clsHistoricoTSApuracao

        glbSQL = "update Funcionario set dtAltFxaTpo = null"
        glbSQL = glbSQL & " where cdMatricula  =" & parMatric
        glbSQL = glbSQL & "   and sqContrato =" & parContrato
        Call supCreateRecordset(glbSQL, , glbDataBaseEmpresa, glbDatabaseEmpresaODBC, , glbPlataforma)
        glbSQL = "Select * from Funcionario"
        glbSQL = glbSQL & " where cdMatricula =" & parMatric
        glbSQL = glbSQL & " and sqContrato =" & parContrato
        Call supCreateRecordset(glbSQL, , glbDataBaseEmpresa, glbDatabaseEmpresaODBC, , glbPlataforma, sncFuncionario)

        glcDataCalculo = glbDtRef
        Dim p As Integer = 0
        Dim error1 As String = ""
        Dim mensagemIntegracaoEvento As String = ""
        Dim eventosExcluidosIntegracao As String = ""
        sncHistoricoTS.AtualizaHistoricoFaixaTempo(p, error1, mensagemIntegracaoEvento, eventosExcluidosIntegracao, True, 0)

        sncFuncionario.Close()

    End Sub

End Class
