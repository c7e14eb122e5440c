' Checks, when an occurrence is saved, whether the education level in the parameters is below the
' minimum schooling required by each active contract's job position. It warns the user but does
' not block the save. Gravar is the only method with logic. It reads CdPessoa, CdOcorrencia and
' CdEventoInstrucao from the parameter container, builds SQL in the shared glbSQL, and walks a
' forward-only recordset. The other interface members return fixed values or do nothing.
Imports SULibrary.modSULIB
Friend Class clsTriggerTCESPPessoa
    Implements ITriggerTCE

    Public Function HeightCamposTCE() As Short Implements Torravo.GP.ITriggerTCE.HeightCamposTCE
        Return 0
    End Function

    Public Sub Init(ByRef parForm As VBLibrary.VB6Form) Implements ITriggerTCE.Init


    End Sub


    Public Sub Ler(ByVal parParametros As SULibrary.clsContainer) Implements Torravo.GP.ITriggerTCE.Ler


    End Sub

    Public Sub Evento(ByVal parParametros As SULibrary.clsContainer) Implements Torravo.GP.ITriggerTCE.Evento

    End Sub


    ''' <summary>
    ''' Returns True both when no contract is below the minimum and when some are, since the warning
    ''' is shown and the flag is reset. It returns False only when an exception is thrown.
    ''' parIncluir is not read.
    ''' </summary>
    Public Function Gravar(ByVal parIncluir As Boolean, ByVal parParametros As SULibrary.clsContainer) As Boolean Implements Torravo.GP.ITriggerTCE.Gravar
        Dim objRs As VBLibrary.DAORecordset
        Dim blnRetorno As Boolean = True
        Dim strMatriculas As String


        Try
            strMatriculas = ""
            glbSQL = ""
            glbSQL += "  SELECT FUNCIONARIO.CdCargo AS CARGO  "
            glbSQL += "     ,EVENTOFUNCIONAL.cdOcorrencia AS GRAUINSTRUCAO  "
            ' Codes 3 and 4 are swapped before the comparison, and other codes pass through
            ' unchanged. For example, a TCE code of 3 becomes 4, so employee 3 against position
            ' minimum 4 compares as 4 against 3 and is not reported.
            glbSQL += "     ,case when TCSPTipoEscolaridadeAUDESP.CdTCE = 3 then 4 else"
            glbSQL += "        case when TCSPTipoEscolaridadeAUDESP.CdTCE = 4 then 3 else"
            glbSQL += "      TCSPTipoEscolaridadeAUDESP.CdTCE end end AS ESCOLARIDADEFUNCIONARIO"
            ' The position minimum gets the same 3/4 swap, so both sides of the comparison use the
            ' same ordering.
            glbSQL += "     , case when TCSPCargoGP.CdEscolaridadeCargoTCE  = 3 then 4 else"
            glbSQL += "        case when TCSPCargoGP.CdEscolaridadeCargoTCE  = 4 then 3 else"
            glbSQL += "         TCSPCargoGP.CdEscolaridadeCargoTCE end end    AS ESCOLARIDADEMINIMA"
            glbSQL += "     ,FUNCIONARIO.cdmatricula, funcionario.sqcontrato "
            glbSQL += " FROM EVENTOFUNCIONAL  "
            glbSQL += " INNER JOIN PESSOA ON EVENTOFUNCIONAL.cdPessoa = PESSOA.CdPessoa  "
            glbSQL += " INNER JOIN FUNCIONARIO ON PESSOA.CdPessoa = FUNCIONARIO.CdPessoa  "
            ' This join has no link to the other tables. It picks the education row whose CdGP
            ' equals the occurrence code passed in, so every returned row carries that level as
            ' ESCOLARIDADEFUNCIONARIO.
            glbSQL += " INNER JOIN TCSPTipoEscolaridadeAUDESP ON TCSPTipoEscolaridadeAUDESP.CdGP = " & Val(parParametros.FieldByName("CdOcorrencia").AsString)
            glbSQL += " INNER JOIN TCSPCargoGP ON FUNCIONARIO.CdCargo = TCSPCargoGP.CdCargo  "
            ' Val turns each parameter into a number before it goes into the SQL. A blank or
            ' non-numeric value becomes 0.
            glbSQL += " WHERE PESSOA.CdPessoa = " & Val(parParametros.FieldByName("CdPessoa").AsString)
            glbSQL += "     AND EVENTOFUNCIONAL.cdEvento = " & Val(parParametros.FieldByName("CdEventoInstrucao").AsString)
            ' Keeps contracts with no termination date, or terminated on or after glbDtRef. The
            ' date goes in as a #MM/DD/YYYY# literal.
            glbSQL += "     and ( funcionario.dtrescisao is null or funcionario.dtrescisao >= #" & VBLibrary.VB6Methods.Format6(glbDtRef, "MM/DD/YYYY", 0, 0) & "# )"

            ' If the recordset cannot be created, the loop is skipped and the method returns True
            ' with no message.
            If SULibrary.modSUSQL.supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.snpForwardOnly, _
                                  SULibrary.modSUSQL.glbPlataforma, objRs) Then

                While Not objRs.EOF

                    If Val(objRs("ESCOLARIDADEFUNCIONARIO").Value) < Val(objRs("ESCOLARIDADEMINIMA").Value) Then

                        ' A comma separator is added only after the first entry, giving a list
                        ' such as "12/1, 15/2".
                        If Trim(strMatriculas) <> "" Then
                            strMatriculas += ", "
                        End If

                        strMatriculas += objRs("cdMatricula").Value & "/" & objRs("SqContrato").Value

                        blnRetorno = False

                    End If

                    objRs.MoveNext()
                End While

                objRs.Close()


            End If


            If Not blnRetorno Then

                supSMsgBox("Grau de Instrução informado é menor que a escolaridade mínima do Cargo na(s) matrícula(s) (" & strMatriculas & ").", vbExclamation)

                ' The flag is set back to True after the warning, so a schooling shortfall only
                ' warns the caller and never cancels the save.
                blnRetorno = True

            End If

        Catch ex As Exception

            ' Any failure in the query or the message turns the result into False, without showing
            ' a message.
            blnRetorno = False

        End Try

        Return blnRetorno

    End Function
    Public Function Excluir(ByVal parParametros As SULibrary.clsContainer) As Boolean Implements Torravo.GP.ITriggerTCE.Excluir
        Return True

    End Function

    Public Sub LimparForm() Implements Torravo.GP.ITriggerTCE.LimparForm
    End Sub

    Public Function ValidarCampos() As Boolean Implements Torravo.GP.ITriggerTCE.ValidarCampos
        Return True
    End Function
    Public Sub clsTriggerTCE_IncluirNovaAba(ByVal parArrayTabs As String())
        '' Nao deve incluir nova aba.
    End Sub

    ''' <summary>
    ''' Although it is Private, this is still reachable through the ITriggerTCE interface, and it
    ''' accepts every input.
    ''' </summary>
    Private Function Critica(ByVal parParametros As SULibrary.clsContainer) As Boolean Implements Torravo.GP.ITriggerTCE.Critica
        Return True
    End Function

    Public Function PodeInserirExcluirLinhaNoGrid(ByVal grid As SUControls.SUGrid) As Boolean Implements Torravo.GP.ITriggerTCE.PodeInserirExcluirLinhaNoGrid

        Return True
    End Function

    Public Function CriticaExcluir(ByVal parParametros As SULibrary.clsContainer) As Boolean Implements Torravo.GP.ITriggerTCE.CriticaExcluir
        Return True
    End Function

    ''' <summary>
    ''' Carrega as situações dos afastamentos. (situação suspenso, por exemplo)
    ''' </summary>
    ''' <param name="parIntervalos">adaptador de acesso a datas no banco.</param>
    ''' <returns>true, sempre.</returns>
    Public Function CarregaSituacaoIntervalos(ByVal parIntervalos As SULibrary.clsContainer) As Boolean Implements Torravo.GP.ITriggerTCE.CarregaSituacaoIntervalos

        Return True
    End Function
    ''' <summary>
    ''' O tipo do afastamento. para buscar o form correto.
    ''' </summary>
    ''' <returns>Integer.</returns>
    Public Function BuscaTipoAfastamentoTela() As Integer Implements Torravo.GP.ITriggerTCE.BuscaTipoAfastamentoTela

        ' Always 0, regardless of state.
        Return 0

    End Function


End Class
