' Checks, for an accounting integration, whether a given month is locked for one of six supported
' systems, and converts date and time mask strings by editing their characters.
' funIntVerMesFechado reads the system's integration parameters from its own table, then opens the
' CP accounting database through funAbreBancoDadosCP. It checks that database's version, picks the
' management unit and reads the MovimentoBloqueado row for the month. Every path after the CP
' database is opened must pass through funFechaBanco. glbSnapShot and glbSQL are shared globals
' that each query overwrites.
Option Strict Off
Option Explicit On

Imports SULibrary

Partial Public Class clrIntegracaoContabil
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Returns 0 when the system is unsupported, when parameters are missing, when the unit setup
    ''' query fails, when an early error occurs, or when the month row has idMesBloqueado 0. Returns
    ''' -1 (the same value as True) when idIntegracao is not 2, and also on every exit after the CP
    ''' database step starts, unless the month row has idMesBloqueado 0.
    ''' </summary>
    Private Function funIntVerMesFechado(ByVal parSistema As String, ByVal parMes As Short, ByVal parAno As Short) As Short

        Dim locIdIntegracao As Short
        Dim locIdPlanoIntegracao As Short
        Dim locCdUnidadeGestora As Short
        Dim locCdUnidadeGestoraCorrente As Short
        Dim locRsParamIntegracao As VBLibrary.DAORecordset
        Dim locRsParametros As VBLibrary.DAORecordset

        On Error GoTo funIntVerMesFechado_ErroInicial

        'Configura o retorno como falso
        funIntVerMesFechado = False

        locCdUnidadeGestora = 0
        locCdUnidadeGestoraCorrente = 0

        ' Only these six system codes go on; any other code leaves the result at 0.
        If UCase(parSistema) <> "ARCETIL" And UCase(parSistema) <> "TPCETIL" And UCase(parSistema) <> "LCCETIL" And UCase(parSistema) <> "CMCETIL" And UCase(parSistema) <> "PPCETIL" And UCase(parSistema) <> "GPCETIL" Then

            GoTo funIntVerMesFechado_Sai
        End If

        'Verificando se "Integração Contabil" aplica
        glbSQL = "SELECT * FROM ParametrosIntegracao" & Left(parSistema, 2) & "CP"
        ' GPCETIL keeps its parameters in the company database; the other systems use the main
        ' database.
        If UCase(parSistema) = "GPCETIL" Then
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbSnapshot, glbPlataforma) Then
                GoTo funIntVerMesFechado_Sai
            End If
        Else
            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, dbSnapshot, glbPlataforma) Then
                GoTo funIntVerMesFechado_Sai
            End If
        End If

        ' The result is cloned before glbSnapShot is closed, because the next supCreateRecordset
        ' call reuses that global.
        locRsParamIntegracao = glbSnapShot.Clone

        glbSnapShot.Close()

        If locRsParamIntegracao.EOF = False Then
            Dim locArquivo As String = If(IsNull(locRsParamIntegracao("dsCaminho").Value), " ", locRsParamIntegracao("dsCaminho").Value)
            locIdIntegracao = locRsParamIntegracao("idIntegracao").Value
        Else
            locRsParamIntegracao.Close()
            GoTo funIntVerMesFechado_Sai
        End If
        locRsParamIntegracao.Close()

        ' Any integration type other than 2 needs no month check.
        If locIdIntegracao <> 2 Then
            funIntVerMesFechado = -1 'Não Ver Mês Fechado
            GoTo funIntVerMesFechado_Sai
        End If

        If UCase(parSistema) = "LCCETIL" Or UCase(parSistema) = "CMCETIL" Or UCase(parSistema) = "PPCETIL" Then
            'Verifica Unidade Gestora se não estiver definido
            glbSQL = "SELECT cdUnidadeGestora FROM ParametrosIntegracao" & Left(Trim(parSistema), 2) & "CP"
            ' The 128 option is passed on unexplained; if the query fails, the message tells the
            ' user to set the management unit up first, and the result stays 0.
            If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, dbSnapshot, glbPlataforma) Then
                supSMsgBox("Inicialização da Base de Dados com UG não realizada. Favor realizar esta operação nos Parâmetros da Contabilidade.", 64)
                GoTo funIntVerMesFechado_Sai
            Else
                glbSnapShot.Close()
            End If
        End If

        'Verificando se o mês está Bloqueado para distribuição
        glbSQL = "SELECT * FROM ParametrosIntegracao" & Left(parSistema, 2) & "CP"
        If UCase(parSistema) = "GPCETIL" Then
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbSnapshot, glbPlataforma) Then
                GoTo funIntVerMesFechado_Sai
            End If
        Else
            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, dbSnapshot, glbPlataforma) Then
                GoTo funIntVerMesFechado_Sai
            End If
        End If

        locRsParamIntegracao = glbSnapShot.Clone

        glbSnapShot.Close()

        If locRsParamIntegracao.EOF = False Then
            Dim locArquivo As String = If(IsNull(locRsParamIntegracao("dsCaminho").Value), " ", locRsParamIntegracao("dsCaminho").Value)
            locIdIntegracao = locRsParamIntegracao("idIntegracao").Value
            ' Only LCCETIL and PPCETIL take their unit from the parameters; TPCETIL keeps the 0
            ' set at the start, and CMCETIL is forced to 0 below.
            If UCase(parSistema) = "LCCETIL" Or UCase(parSistema) = "PPCETIL" Then
                locCdUnidadeGestora = locRsParamIntegracao("cdUnidadeGestora").Value
            End If
        Else
            locRsParamIntegracao.Close()
            GoTo funIntVerMesFechado_Sai
        End If
        locRsParamIntegracao.Close()

        If UCase(parSistema) = "CMCETIL" Then
            locCdUnidadeGestora = 0
        End If

        ' The result is set before the CP database is opened, so every later exit, including the
        ' error handler, returns -1 unless the month row says otherwise.
        funIntVerMesFechado = -1
        ' Resume Next keeps an exception while opening the CP database from reaching the initial
        ' handler; a failed open just exits.
        On Error Resume Next
        If Not funAbreBancoDadosCP(UCase(parSistema), parAno) Then
            GoTo funIntVerMesFechado_Sai
        End If

        ' From here on, errors go to a handler that also closes the CP database.
        On Error GoTo funIntVerMesFechado_Erro

        glbSQL = "SELECT nrVersao FROM Parametros "
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseCP, glbDataBaseCPODBC, dbSnapshot, locPlataformaCP, locRsParametros) Then
            If Not funFechaBanco(-1, -1) Then
                supSMsgBox("Erro no fechamento do banco CPCetil.", 64)
            End If
            GoTo funIntVerMesFechado_Sai
        End If
        If locRsParametros.EOF = True Then
            locRsParametros.Close()
            If Not funFechaBanco(-1, -1) Then
                supSMsgBox("Erro no fechamento do banco CPCetil.", 64)
            End If
            GoTo funIntVerMesFechado_Sai
        End If
        ' CP databases whose nrVersao is below 5010401 are rejected with a message.
        If locRsParametros("nrVersao").Value < 5010401 Then
            locRsParametros.Close()
            If Not funFechaBanco(-1, -1) Then
                supSMsgBox("Erro no fechamento do banco CPCetil.", 64)
            End If
            supSMsgBox("Integração com o CPcetil bloqueada para esta versão. Liberado somente para versão 5010401 ou superior do CPcetil.", 64)
            GoTo funIntVerMesFechado_Sai
        Else
            locRsParametros.Close()
        End If

        If UCase(parSistema) = "ARCETIL" Or UCase(parSistema) = "GPCETIL" Then

            'Verificando qual a unidade gestora corrente
            glbSQL = "SELECT TOP 1 * FROM UnidadeGestora ORDER BY cdUnidadeGestora "
            ' ARCETIL and GPCETIL use the lowest cdUnidadeGestora in UnidadeGestora; an empty
            ' table leaves it at 0.
            If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDataBaseMvtoODBC, dbSnapshot, locPlataformaCP, locRsParametros) Then
                If Not funFechaBanco(-1, -1) Then
                    supSMsgBox("Erro no fechamento do banco CPCetil.", 64)
                End If
                GoTo funIntVerMesFechado_Sai
            End If

            If locRsParametros.EOF = False Then
                locCdUnidadeGestoraCorrente = locRsParametros("cdUnidadeGestora").Value
            End If
            locRsParametros.Close()

        End If

        'Verifica o Mês bloqueado
        glbSQL = "SELECT * FROM MovimentoBloqueado WHERE dtmesMovimento = " & parMes
        If UCase(parSistema) = "TPCETIL" Or UCase(parSistema) = "LCCETIL" Or UCase(parSistema) = "CMCETIL" Or UCase(parSistema) = "PPCETIL" Then
            glbSQL = glbSQL & " AND cdUnidadeGestora = " & locCdUnidadeGestora
        Else
            glbSQL = glbSQL & " AND cdUnidadeGestora = " & locCdUnidadeGestoraCorrente
        End If
        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDataBaseMvtoODBC, dbSnapshot, locPlataformaCP, locRsParametros) Then
            If Not funFechaBanco(-1, -1) Then
                GoTo funIntVerMesFechado_Sai
            End If
            GoTo funIntVerMesFechado_Sai
        End If
        ' With no row for the month and unit, the database is closed and -1 is returned.
        If locRsParametros.EOF = True Then
            locRsParametros.Close()
            If Not funFechaBanco(-1, -1) Then
                GoTo funIntVerMesFechado_Sai
            End If
            GoTo funIntVerMesFechado_Sai
        End If


        ' Only the first matching row is read.
        If locRsParametros("idMesBloqueado").Value = 0 Then 'O cadastro do mês está bloqueado? 0 = Não, 1 = Sim
            funIntVerMesFechado = 0
        Else
            funIntVerMesFechado = True 'Ver Mês Fechado
        End If
        locRsParametros.Close()

        'Fechando o banco
        If Not funFechaBanco(-1, -1) Then
            GoTo funIntVerMesFechado_Sai
        End If

funIntVerMesFechado_Sai:

        Exit Function

' Shows the translated error and closes the CP database; the result keeps the -1 set earlier.
funIntVerMesFechado_Erro:

        supSMsgBox(supRetornaErroTraduzido(Err, True), 64)
        'Fechando o banco
        If Not funFechaBanco(-1, -1) Then
            GoTo funIntVerMesFechado_Sai
        End If
        GoTo funIntVerMesFechado_Sai

' Errors raised before the CP database opens need no close; the result is still 0.
funIntVerMesFechado_ErroInicial:

        supSMsgBox(supRetornaErroTraduzido(Err, True), 64)
        GoTo funIntVerMesFechado_Sai

    End Function

    ''' <summary>
    ''' PMascara is passed ByRef, so the caller's string loses its trailing slash too. For example,
    ''' "DD/MM/AAAA/" becomes "DD/MM/AAAA" for the caller, and "DD/MM/YYYY" is returned.
    ''' </summary>
    Private Function funTiraMascaraData(ByRef PMascara As String)


        funTiraMascaraData = Nothing
        Dim I As Object = Nothing

        'RETIRAR A BARRA "/"
        If Mid(PMascara, VBLibrary.VB6Methods.Len6(PMascara), 1) = "/" Then
            PMascara = Mid(PMascara, 1, VBLibrary.VB6Methods.Len6(PMascara) - 1)
        End If

        ' Builds the result one character at a time, turning each "A" into "Y" and copying every
        ' other character as it is.
        For I = 1 To VBLibrary.VB6Methods.Len6(PMascara)

            If Mid(PMascara, I, 1) = "A" Then
                funTiraMascaraData = funTiraMascaraData + "Y"
            Else
                funTiraMascaraData = funTiraMascaraData + Mid(PMascara, I, 1)
            End If

        Next I


    End Function

    ''' <summary>
    ''' Like the date version, this trims the caller's string in place, dropping one trailing colon.
    ''' The loop then leaves out every other colon, so "HH:MM:SS:" is returned as "HHMMSS".
    ''' </summary>
    Private Function funTiraMascaraHora(ByRef PMascara As String)

        funTiraMascaraHora = Nothing
        Dim I As Object


        'RETIRAR OS DOIS PONTOS ":"
        If Mid(PMascara, VBLibrary.VB6Methods.Len6(PMascara), 1) = ":" Then
            PMascara = Mid(PMascara, 1, VBLibrary.VB6Methods.Len6(PMascara) - 1)
        End If

        For I = 1 To VBLibrary.VB6Methods.Len6(PMascara)
            ' Colons are skipped rather than copied, so only the letters of the mask remain.
            If Mid(PMascara, I, 1) <> ":" Then
                funTiraMascaraHora = funTiraMascaraHora + Mid(PMascara, I, 1)
            End If
        Next I

    End Function

End Class
