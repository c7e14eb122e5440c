' Keeps the program's release number in step with the release stored in the Parametros table, and
' checks that the table's integrity protection still holds. fugVerificaRelease is the entry point:
' it calls fugAtualizaRelease, which validates integrity, then reads and possibly raises both
' release fields, then records the upgrade and rewrites the hash key. All of these steps run
' inside one transaction when this routine opened it. funAcessoExclusivo is separate: it checks
' each financial database for other client sessions before work that needs sole access. Results
' travel through Boolean returns and ByRef parameters, and shared state lives in the glb*
' connections and flags.
Option Strict Off
Option Explicit On

Imports SULibrary
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.Utils
Imports GARMETIX.Financeira.Dominio
Imports System.Data.SqlClient
Imports GARMETIX.Financeira.Dominio.Core
Imports VBLibrary
Imports VisualBasic6_Support

Public Module modControleAcesso

    <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining Or System.Runtime.CompilerServices.MethodImplOptions.NoOptimization)> _
    Public Function fugRetornaDadosHashRelease(Optional ByVal parContainer As clsContainer = Nothing) As String

        Err.Raise(9002, "NotImplementedExepction", "NotImplementedExepction")

        Dim dsDados As String = ""
        Dim arrCampos() As String
        Dim vrCampo As Object = Nothing
        Dim vrCampoString As String = ""

        arrCampos = Split("nrVersaoRelease,nrVersaoReleaseDLL,dtAtualizacaoRelease,Chave", ",")

        If (parContainer Is Nothing) Then

            dsDados = ""
            For Each vrCampo In arrCampos
                If (vrCampo = "Chave") Then
                    dsDados = dsDados + " '" + VariaveisGlobais.glbChaveHash + "'"
                ElseIf (vrCampo = "dtAtualizacaoRelease") Then
                    dsDados = dsDados + " COALESCE(CONVERT(VARCHAR, " + CStr(vrCampo) + ", 103),'') + '#' + "
                Else
                    dsDados = dsDados + " COALESCE(" + CStr(vrCampo) + ",'') + '#' + "
                End If
            Next

        Else

            dsDados = ""
            For Each vrCampo In arrCampos
                vrCampoString = CStr(vrCampo)
                If (vrCampoString = "Chave") Then
                    dsDados += VariaveisGlobais.glbChaveHash
                ElseIf (vrCampoString = "dtAtualizacaoRelease") Then
                    dsDados = dsDados & VB6Methods.Format6(parContainer.FieldByName(vrCampoString).AsDate, "dd/mm/yyyy", 0, 0) & "#"
                Else
                    dsDados = dsDados & parContainer.FieldByName(vrCampoString).AsString & "#"
                End If
            Next

        End If

        fugRetornaDadosHashRelease = dsDados

    End Function

    ''' <summary>
    ''' Returns True without doing anything when the CP Parametros table has no dsHash column.
    ''' Otherwise it reads dsHash from CP and writes that same value into Parametros of the CP, OR,
    ''' ST and TC databases, stopping at the first failure.
    ''' </summary>
    Public Function funGravaChaveValidacao() As Boolean

        Dim cmdSQL As String

        '-- só grava o dsHash se esta coluna já existe nas tabelas Parametros da CP e cada sistema
        If (Not fugExisteCampoTabela("dsHash", "Parametros", enuBancoFinanceira.ContasPagar)) Then
            funGravaChaveValidacao = True
            Exit Function
        End If

        Dim cont As New clsContainer

        Dim objCriptoGlobal As CriptoGlobal = New CriptoGlobal

        Dim Chave As String

        objCriptoGlobal.Inicializar(enuCriptoTabela.Parametros)

        '-- Verifica se já existe a estrutura de backup
        If objCriptoGlobal.GeraEstruturaBackupTodosRegistros = False Then
            funGravaChaveValidacao = False
            Exit Function
        End If

        If (Not cont.LoadFromSQL("SELECT * FROM Parametros", glbDataBaseCPODBC, 0, False)) Then
            funGravaChaveValidacao = False
            Exit Function
        End If

        ' FieldByName reads the current row, which is the first row returned by the SELECT. The
        ' UPDATE has no WHERE clause, so every Parametros row in each database gets this value.
        Chave = cont.FieldByName("dsHash").AsString

        cmdSQL = "UPDATE Parametros SET dsHash = " + funSQLAjustaString(Chave)

        If (Not (supExecutaSQL(cmdSQL, , glbDataBaseCPODBC))) Then
            funGravaChaveValidacao = False
            Exit Function
        End If
        If (Not (supExecutaSQL(cmdSQL, , glbDataBaseORODBC))) Then
            funGravaChaveValidacao = False
            Exit Function
        End If
        If (Not (supExecutaSQL(cmdSQL, , glbDataBaseSTODBC))) Then
            funGravaChaveValidacao = False
            Exit Function
        End If
        If (Not (supExecutaSQL(cmdSQL, , glbDataBaseTCODBC))) Then
            funGravaChaveValidacao = False
            Exit Function
        End If

        funGravaChaveValidacao = True

    End Function

    ''' <summary>
    ''' Returns True only when the release stored in the database, after any update, equals the
    ''' program's own release number. The DLL release read by fugAtualizaRelease goes into a local
    ''' variable and is not checked here.
    ''' </summary>
    Public Function fugVerificaRelease(ByVal parNaoAtualizaReleaseBD As Boolean, Optional ByVal parPermiteViolacaoDeIntegridade As Boolean = False) As Boolean
        Dim vrNovaReleaseBD As Double
        Dim parReleaseSistema As Double = 0
        Dim vrMensagem As String

        ' vrNovaReleaseBD comes back ByRef from fugAtualizaRelease. It holds the new release if
        ' one was written, or the stored release otherwise.
        If (Not fugAtualizaRelease(vrNovaReleaseBD, parNaoAtualizaReleaseBD, parReleaseSistema, parPermiteViolacaoDeIntegridade)) Then
            fugVerificaRelease = False
        ElseIf (vrNovaReleaseBD <> fugRetornaNumeroRelease()) Then
            ' The mask turns a ten-digit release into grouped text, for example 1020300456 becomes
            ' 102.03.00-456.
            vrMensagem = "O Banco de Dados está na versão " + VB6Methods.Format6(vrNovaReleaseBD, "000\.00\.00-000", 0, 0)
            vrMensagem = vrMensagem + " e o executável (" + App6.Title + ") está na versão " + VB6Methods.Format6(fugRetornaNumeroRelease(), "000\.00\.00-000", 0, 0)
            vrMensagem = vrMensagem + ". O executável não é compatível com a versão do Banco de Dados."
            ' Without an interactive user, for example in a service, the mismatch is thrown as an
            ' exception instead of shown in a dialog.
            If System.Environment.UserInteractive Then
                supSMsgBox(vrMensagem, CByte(MsgBoxStyle.Exclamation))
            Else
                Throw New System.Exception(vrMensagem)
            End If
            fugVerificaRelease = False
        Else
            fugVerificaRelease = True
        End If
    End Function

    ''' <summary>
    ''' Decides whether the stored release must be raised to the program's release. It returns False
    ''' whenever updating is not allowed.
    ''' </summary>
    Private Function funAtualizaRelease(ByVal parAtualizaRelease As Boolean, ByVal parReleaseAtual As Double, ByVal parReleaseAplicativo As Double) As Boolean

        Dim vrReleaseAtual As String
        Dim vrReleaseAplicativo As String

        If parAtualizaRelease = False Then
            funAtualizaRelease = False
        Else
            ' For this one stored release value, the first character of both numbers' text is
            ' removed before they are compared.
            If parReleaseAtual = 9180300234.0# Then
                vrReleaseAtual = Mid(CStr(parReleaseAtual), 2, Len(CStr(parReleaseAtual)))
                vrReleaseAplicativo = Mid(CStr(parReleaseAplicativo), 2, Len(CStr(parReleaseAplicativo)))
            Else
                vrReleaseAtual = CStr(parReleaseAtual)
                vrReleaseAplicativo = CStr(parReleaseAplicativo)
            End If
            ' The comparison is between strings, not numbers, so it follows numeric order only
            ' when both texts have the same length. For example, "5220100102" < "5220100103" gives
            ' True.
            funAtualizaRelease = vrReleaseAtual < vrReleaseAplicativo
        End If
    End Function

    ''' <summary>
    ''' Reads one release column from CP Parametros and reports it through parNumeroRelease. When
    ''' funAtualizaRelease says the stored value is older, the column is overwritten with the
    ''' program's release and the current time is written to dtAtualizacaoRelease.
    ''' parAtualizouRelease is set only to True, never reset, so a caller can pass the same flag to
    ''' several calls and learn whether any of them updated.
    ''' </summary>
    Private Function funRetornaNumeroRelease(ByVal parnmCampo As String, ByVal parReleaseAplicativo As Double, ByVal parAtualizaRelease As Boolean, ByVal pardtAtualizacaoRelease As Date, ByRef parNumeroRelease As Double, ByRef parAtualizouRelease As Boolean) As Boolean

        Dim vrReleaseBD As Double = 0
        Dim dsSQL As String

        ' A NULL column is read as "0". That makes CDbl return 0, which counts as older than any
        ' program release.
        dsSQL = "SELECT COALESCE(" + parnmCampo + ",'0') nrVersaoRelease FROM Parametros"
        vrReleaseBD = CDbl(supValorSQL(dsSQL, 128, glbDataBaseCPODBC, "nrVersaoRelease", 0))
        If funAtualizaRelease(parAtualizaRelease, vrReleaseBD, parReleaseAplicativo) Then
            vrReleaseBD = parReleaseAplicativo
            parAtualizouRelease = True
            dsSQL = "UPDATE Parametros SET " + parnmCampo + " = " + funSQLAjustaString(vrReleaseBD) + ", dtAtualizacaoRelease = " + funSQLAjustaDataHora(pardtAtualizacaoRelease)
            ' The same UPDATE is applied to the CP, OR, ST, TC and IA databases in order. The
            ' first failure stops the remaining updates and returns False, while the updates
            ' already done stay to the caller's transaction.
            If (Not supExecutaSQL(dsSQL, , glbDataBaseCPODBC)) Then funRetornaNumeroRelease = False : Exit Function
            If (Not supExecutaSQL(dsSQL, , glbDataBaseORODBC)) Then funRetornaNumeroRelease = False : Exit Function
            If (Not supExecutaSQL(dsSQL, , glbDataBaseSTODBC)) Then funRetornaNumeroRelease = False : Exit Function
            If (Not supExecutaSQL(dsSQL, , glbDataBaseTCODBC)) Then funRetornaNumeroRelease = False : Exit Function
            If (Not supExecutaSQL(dsSQL, , glbDataBaseIAODBC)) Then funRetornaNumeroRelease = False : Exit Function
        End If

        parNumeroRelease = vrReleaseBD
        funRetornaNumeroRelease = True

    End Function

    ''' <summary>
    ''' Checks the integrity of the Parametros data. If the check fails and violations are not
    ''' allowed, the data is restored from the backup, and an error is raised only when restoring
    ''' fails. When violations are allowed, it always returns True and leaves any message in
    ''' parMensagemErro for the caller. parMensagemErro is cleared only on the failure path.
    ''' </summary>
    <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining Or System.Runtime.CompilerServices.MethodImplOptions.NoOptimization)> _
    Private Function funValidaNumeroRelease(ByRef parMensagemErro As String, Optional ByVal parPermiteViolacaoDeIntegridade As Boolean = False) As Boolean
        Dim dsMensagemErro As String = ""

        Try

            Dim objCriptoGlobal As CriptoGlobal = New CriptoGlobal

            objCriptoGlobal.Inicializar(enuCriptoTabela.Parametros)
            If objCriptoGlobal.ValidacaoIntegridade(dsMensagemErro) = False Then
                parMensagemErro = dsMensagemErro
                ' When the check fails but restoring from backup succeeds, the function still
                ' returns True, with parMensagemErro set to the integrity message.
                If (Not parPermiteViolacaoDeIntegridade) Then
                    If Not objCriptoGlobal.RecuperaEstruturaBackupTodosRegistros Then
                        Err.Raise(9002, "modControleAcesso.funValidaNumeroRelease", parMensagemErro)
                    End If
                End If
            End If

            funValidaNumeroRelease = True

        Catch ex As Exception

            ' In non-interactive runs the exception is thrown again, so the False result is only
            ' reached when a dialog was shown.
            If (Not parPermiteViolacaoDeIntegridade) Then
                If System.Environment.UserInteractive Then
                    supSMsgBox(Err.Description, CByte(MsgBoxStyle.Critical))
                Else
                    Throw (New System.Exception(Err.Description))
                End If
                parMensagemErro = ""
                funValidaNumeroRelease = False
            Else
                funValidaNumeroRelease = True
            End If


        End Try

    End Function

    ''' <summary>
    ''' Returns True after validation and the release updates succeed. Every path to TrataErro
    ''' leaves the result at its default False. parReleaseSistema and parReleaseSistemaDLL receive
    ''' the two stored release values after any update.
    ''' </summary>
    Public Function fugAtualizaRelease(ByRef parReleaseSistema As Double, Optional ByVal parNaoAtualizaReleaseBD As Boolean = False, Optional ByRef parReleaseSistemaDLL As Double = 0, Optional ByVal parPermiteViolacaoDeIntegridade As Boolean = False, Optional ByVal parValidaIntegridade As Boolean = True) As Boolean
        Dim vrAtualizouRelease As Boolean
        Dim vrDataCorrente As Date
        Dim vrInTransaction As Boolean
        Dim mensagemErro As String = ""

        On Error GoTo TrataErro

        vrInTransaction = False
        ' A transaction is opened only when updates are allowed and none is already active. Only
        ' the transaction opened here is committed or rolled back here, and an outer transaction
        ' is left to its owner.
        If parNaoAtualizaReleaseBD = False Then
            If glbInTransacao = False Then
                vrInTransaction = True
                sugBeginTrans()
            End If
        End If

        ' An integrity failure that is not allowed jumps to TrataErro before any release column is
        ' read or written.
        If (parValidaIntegridade) Then

            If Not funValidaNumeroRelease(mensagemErro, parPermiteViolacaoDeIntegridade) Then
                GoTo TrataErro
            ElseIf (parPermiteViolacaoDeIntegridade And mensagemErro <> "") Then
                supSMsgBox(mensagemErro, CByte(MsgBoxStyle.Information))
            End If

        End If

        vrAtualizouRelease = False
        vrDataCorrente = fugRetornaDataCorrente()

        ' Both calls share vrAtualizouRelease, so an update to either column triggers the
        ' recording step below. The DLL release compared against is a fixed literal, and the same
        ' literal is written by funGravaRelease.
        If Not funRetornaNumeroRelease("nrVersaoRelease", fugRetornaNumeroRelease(), (Not parNaoAtualizaReleaseBD), vrDataCorrente, parReleaseSistema, vrAtualizouRelease) Then GoTo TrataErro

        If Not funRetornaNumeroRelease("nrVersaoReleaseDLL", CDbl("5220100103"), (Not parNaoAtualizaReleaseBD), vrDataCorrente, parReleaseSistemaDLL, vrAtualizouRelease) Then GoTo TrataErro

        ' After a release change, a ReleaseSistema row is added and the hash key is rewritten.
        ' glbOcorreuTrocaReleaseConversaoBancoDados tells the rest of the program that a
        ' conversion happened.
        If vrAtualizouRelease Then
            If Not funGravaRelease() Then
                GoTo TrataErro
            End If

            If Not funGravaChaveValidacao() Then
                GoTo TrataErro
            End If

            glbOcorreuTrocaReleaseConversaoBancoDados = True

        End If

        If vrInTransaction = True Then
            sugCommitTrans()
        End If

        fugAtualizaRelease = True
        Exit Function

' Both explicit jumps and runtime errors arrive here. A pending integrity message is shown even
' when the failure came from a later step.
TrataErro:
        If vrInTransaction = True Then
            sugRollback()
        End If

        If mensagemErro <> "" Then
            supSMsgBox(mensagemErro, CByte(MsgBoxStyle.Information))
        End If

    End Function

    ''' <summary>
    ''' Adds one row to the CP ReleaseSistema table with both release numbers, the current time, the
    ''' machine name, the logged-in user and the system code. It returns whether the insert ran.
    ''' </summary>
    Private Function funGravaRelease() As Boolean

        Dim objContainerDB As New clsContainerDB

        Call objContainerDB.Inicializar("ReleaseSistema", enuBancoFinanceira.ContasPagar, TipoParametro.Inclusao)

        objContainerDB.Data.FieldByName("nrVersaoRelease").AsString = fugRetornaNumeroRelease()
        objContainerDB.Data.FieldByName("nrVersaoReleaseDLL").AsString = "5220100103"
        objContainerDB.Data.FieldByName("dtAtual").AsDate = fugRetornaDataCorrente()
        objContainerDB.Data.FieldByName("COMPUTADOR").AsString = PropriedadesComputador.Nome()
        objContainerDB.Data.FieldByName("LOGIN_COMPUTADOR").AsString = PropriedadesComputador.UsuarioLogado
        objContainerDB.Data.FieldByName("CD_SISTEMA").AsInteger = glbSistema

        funGravaRelease = objContainerDB.Executar()

    End Function

    ''' <summary>
    ''' Returns True when each of the five financial databases has no more than
    ''' parNumeroAcessosPermitidos other client sessions. Otherwise it shows a grid listing those
    ''' sessions and returns False at the first database that has too many. Console runs skip the
    ''' check and return True. Any exception is reported and turns into False.
    ''' </summary>
    Public Function funAcessoExclusivo(ByVal parNumeroAcessosPermitidos As Short, ByVal parAtualizacaoSistema As Boolean) As Boolean

        Dim dsSQL As String
        Dim IdConexao As Short
        Dim rsConsulta As DAORecordset
        Dim dsSigla As String
        Dim dsNomeBanco As String = ""
        Dim dbBanco As DAODatabase
        Dim vrMensagem As String

        If supAmbienteConsole() Then
            funAcessoExclusivo = True
            Exit Function
        End If

        Try

            For IdConexao = 1 To 5

                ' Database names are built from the upper-cased glbPrefixoSql plus a suffix. For
                ' example, prefix "xy" gives "XYCPC" for CP. The CPI and CPE names also carry the
                ' four-digit year of glbDtMovimento.
                dsSigla = UCase(glbPrefixoSql)

                Select Case IdConexao
                    Case 1
                        dsNomeBanco = dsSigla & "CPC" : dbBanco = glbDataBaseCPODBC
                    Case 2
                        dsNomeBanco = dsSigla & "CPT" : dbBanco = glbDataBaseSTODBC
                    Case 3
                        dsNomeBanco = dsSigla & "CPO" : dbBanco = glbDataBaseORODBC
                    Case 4
                        dsNomeBanco = dsSigla & "CPI" + CStr(Year(VariaveisGlobais.glbDtMovimento)) : dbBanco = glbDataBaseTCODBC
                    Case 5
                        dsNomeBanco = dsSigla & "CPE" + CStr(Year(VariaveisGlobais.glbDtMovimento)) : dbBanco = glbDatabaseMvtoODBC
                End Select

                ' The session id is read on that database's own connection, so the session-list
                ' query below can exclude this program's own session.
                dsSQL = "SELECT @@SPID ID_Conexao"

                If (Not supConsultaSQL(dsSQL, , dbBanco, rsConsulta)) Then
                    funAcessoExclusivo = False
                    Exit Function
                End If

                Dim ConexaoCorrente As Short
                ConexaoCorrente = rsConsulta("ID_Conexao").Value

                rsConsulta.Close()

                ' The session list is read through glbDataBaseODBC and filtered by database name.
                ' It counts only sessions above SPID 15 that have a host name, and it skips two
                ' known background programs.
                dsSQL = "SELECT DB_NAME(S.DBID) AS Nome_Base, C.client_net_address AS IP_Maquina, S.hostname AS Nome_Maquina, S.program_name AS Nome_Sistema" _
                    + " FROM SYS.SYSPROCESSES S " _
                    + " JOIN SYS.dm_exec_connections C ON C.session_id = S.SPID " _
                    + " WHERE S.SPID > 15 " _
                    + "   AND S.SPID <> " + CStr(ConexaoCorrente) _
                    + "   AND DB_NAME(S.DBID) = " + funSQLAjustaString(dsNomeBanco) _
                    + "   AND HOSTNAME <> '' " _
                    + "   AND PROGRAM_NAME <> 'Torravo.Notificacoes' " _
                    + "   AND PROGRAM_NAME <> 'GARMETIX.Financeira.FilaDeContabilizacaoWinService' " _
                    + " ORDER BY S.hostname, S.program_name "

                If (Not supConsultaSQL(dsSQL, , glbDataBaseODBC, rsConsulta)) Then
                    funAcessoExclusivo = False
                    Exit Function
                End If

                If (Not rsConsulta.EOF) Then

                    Dim cursor As New clsContainer

                    With cursor

                        .AddField("IP da Máquina", enuContainerDataType.Ascii)
                        .AddField("Nome da Máquina", enuContainerDataType.Ascii)
                        .AddField("Sistema/Aplicativo", enuContainerDataType.Ascii)

                        Do While (Not rsConsulta.EOF)
                            .Insert()
                            .Fields("IP da Máquina").AsString = If(IsNull(rsConsulta("IP_Maquina").Value), "", rsConsulta("IP_Maquina").Value)
                            .Fields("Nome da Máquina").AsString = If(IsNull(rsConsulta("Nome_Maquina").Value), "", rsConsulta("Nome_Maquina").Value)
                            .Fields("Sistema/Aplicativo").AsString = If(IsNull(rsConsulta("Nome_Sistema").Value), "", Trim(rsConsulta("Nome_Sistema").Value))
                            rsConsulta.MoveNext()
                        Loop

                    End With

                    ' The comparison is strict, so with parNumeroAcessosPermitidos = 0 a single
                    ' other session is enough to refuse. With 1, two other sessions are needed.
                    If cursor.Count > parNumeroAcessosPermitidos Then

                        If parAtualizacaoSistema Then
                            vrMensagem = "A Rotina de Atualização exige acesso exclusivo ao Banco de Dados: " _
                                + dsNomeBanco + "." + vbCrLf + vbCrLf + "Para proceder com a atualização do GARMETIX " + Mid(glbGenericas.SiglaSistemaAntiga, 1, 2) + ", será "
                        Else
                            vrMensagem = "Este procedimento exige a exclusividade de acesso ao Banco de Dados: " _
                                + dsNomeBanco + "." + vbCrLf + vbCrLf + "Será "
                        End If

                        vrMensagem = vrMensagem + "necessário que todos os usuários fechem os Sistemas/Aplicativos conforme a lista abaixo:"

                        rsConsulta.Close()
                        frmMsgBoxGrid.ShowForm(vrMensagem, "Lista de Conexões ao Banco de Dados", cursor, False, False, True, False, False, "Mensagem de Advertência")
                        funAcessoExclusivo = False
                        Exit Function

                    End If

                End If

                rsConsulta.Close()

            Next

            funAcessoExclusivo = True

        Catch ex As Exception

            ' Exceptions are reported through sugTrataMensagensSistema and are not thrown again.
            sugTrataMensagensSistema(ex)
            funAcessoExclusivo = False

        End Try

    End Function

End Module
