' Runs a file validation chosen by glbUFPrefeitura and records its findings in a pending-issues
' log. Executa resets the shared module-level flags, reads the month range and output folder from
' the incoming container, and builds the log path. It then runs the SC or RS routine inside the
' Shown handler of a tiny modal form. registraLogErros appends lines to that log, creating it on
' first use, and clears glbValidacaoOK whenever an origin is given.
Imports SULibrary.CetilInfra
Imports Torravo.CP.modConstantesGerais
Imports MelroNex.modFinanceiro

''' <summary>
''' Comando da Regra de Negócio que executa a validação da Folha do TCE
''' </summary>
<System.Runtime.InteropServices.ProgId("MelroNex.ValidacaoTceCM")>
<VBLibrary.VB6Object("MelroNex.ValidacaoTceCM")>
Public Class ValidacaoTceCM
    Inherits ObjetoRemoto
    Implements IComando, IComando2

    ''' <summary>
    ''' Comando que executa a validação da Folha do TCE conforme a UF da prefeitura
    ''' </summary>
    ''' <returns>Sempre verdadeiro</returns>
    Function Executa(ByVal parDados As Object, ByVal parRetorno As Object) As Boolean Implements IComando.Executa

        Dim dados As SULibrary.clsContainer

        ' TryCast yields Nothing when parDados is not a clsContainer, so callers must pass one for
        ' the FieldByName reads to work.
        dados = TryCast(parDados, SULibrary.clsContainer)

        ' Resetting these shared flags makes the first logged message of this run recreate the log
        ' rather than append to an earlier run's file.
        glbValidacaoOK = True
        glbLogFileCriado = False
        glbLogPrimeiraCritica = False
        glbCaminho = ""

        glbMesInicial = dados.FieldByName("MesInicial").AsInteger
        glbMesFinal = dados.FieldByName("MesFinal").AsInteger

        glbNmMesInicial = fugNomeMes(glbMesInicial)
        glbNmMesFinal = fugNomeMes(glbMesFinal)

        glbCaminho = dados.FieldByName("Caminho").AsString
        ' Caminho "C:\Saida" with UF "SC" gives "C:\Saida\logPendencias_ValidacaoFC_TCE_SC.log";
        ' glbUFPrefeitura must already be set, since it is not assigned here.
        glbLogFilePath = glbCaminho & "\logPendencias_ValidacaoFC_TCE_" & glbUFPrefeitura & ".log"

        Dim frm As New Form

        ' The validation runs while the modal dialog's message loop is active, with the form moved
        ' off-screen.
        AddHandler frm.Shown, Sub(s, e)
                                  s.Location = New Point(-10000, -10000)


                                  ' A UF other than SC or RS runs nothing, so glbValidacaoOK stays
                                  ' True.
                                  Select Case glbUFPrefeitura

                                      Case "SC"

                                          sugValidaArquivo_SC()

                                      Case "RS"

                                          sugValidaArquivo_RS()

                                  End Select

                                  ' Closing the form ends ShowDialog and returns control to
                                  ' Executa.
                                  s.Close()
                              End Sub

        frm.Size = New Size(1, 1)
        frm.TopMost = True
        frm.ShowDialog()

        Return True


    End Function

    ''' <summary>
    ''' Rotina que registra a mensagem de erro no arquivo de log de pendências
    ''' </summary>
    ''' <param name="lNumero">número do erro ocorrido</param>
    ''' <param name="sDescricao">descrição do erro, provavelmente originada de um exception</param>
    ''' <param name="sOrigem">nome da subrotina que gerou o erro</param>
    Public Sub registraLogErros(lNumero As Integer, _
                                            sDescricao As String, _
                                            sOrigem As String)


        Dim objFSO As New VBLibrary.VB6FileSystemObject
        Dim objArquivoLog As VBLibrary.VB6File
        Dim objFileStream As VBLibrary.VB6TextStream

        Dim vDescricao As String = ""
        Dim vMensagem As String = ""


        ' Any non-empty origin, "REL" included, marks the validation as failed.
        If sOrigem <> "" Then

            glbValidacaoOK = False

        End If


        If sOrigem <> "" And Not glbLogPrimeiraCritica Then

            glbLogPrimeiraCritica = True

        End If


        vDescricao = sDescricao

        If Not glbLogFileCriado Then

            ' Overwrite is True, so an existing log is truncated before being reopened for
            ' appending.
            objFileStream = objFSO.CreateTextFile(glbLogFilePath, True, False)
            objFileStream.Close()

            objArquivoLog = objFSO.GetFile(glbLogFilePath)
            glbLogFileCriado = True

        Else

            objArquivoLog = objFSO.GetFile(glbLogFilePath)

        End If

        objFileStream = objArquivoLog.OpenAsTextStream(VBLibrary.Scripting.IOMode.ForAppending, TriState.False)

        ' "REL" or empty origins write the description verbatim; others get a header with the
        ' executable name, major version, timestamp, error number and origin.
        If sOrigem = "REL" Or sOrigem = "" Then
            vMensagem = vDescricao
        Else
            vMensagem = VisualBasic6_Support.App6.EXEName & _
                 " Ver. " & VisualBasic6_Support.App6.Major & " | " & Now & _
                 " | Erro numero: " & (lNumero) & " : " & vDescricao & _
                 " | Origem: " & sOrigem
        End If

        objFileStream.WriteLine(vMensagem)

        objFileStream.Close()

        objFileStream = Nothing
        objFSO = Nothing


    End Sub

    Public Overloads Function Executa(parMensagem As String) As String Implements IComando2.Executa
        Return Nothing
    End Function

    Private ReadOnly Property Versao As Short Implements IComando.Versao
        Get
            Return 1
        End Get
    End Property

End Class
