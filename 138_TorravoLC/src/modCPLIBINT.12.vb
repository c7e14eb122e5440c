' Maps application codes to and from their ids in CodigoAplicacao, and reads the type and issue
' date of an empenho. Each query builds SQL, opens a recordset through supCreateRecordset on
' glbDatabaseMvto/glbDatabaseMvtoODBC and reads only the first row, returning 0 or 1/1/1900 when
' no row or recordset is obtained. The empenho lookups first resolve the expense code to a
' cdUnidadeGestora through Despesa, falling back to DespesaSecundaria, then match Empenho on that
' unit, year and number. fugRetornaDescricaoTipoEmpenho wraps the type lookup between opening and
' closing the database and turns the numeric type into text.
Imports VBLibrary
Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL

Partial Public Module modCPLIBINT

#Region "Declaraçoes"

#End Region

#Region "Funções"
    ''' <summary>
    ''' Returns the cdAplicacao of the given idCodigoAplicacao, or 0 when no row matches or the
    ''' recordset cannot be created.
    ''' </summary>
    Private Function funRetornaCdAplicacaoID(ByVal parIdCodigoAplicacao As Integer) As Integer
        Dim lcptRecordsetCP1 As DAORecordset
        Dim locRetorno As Integer
        Dim strSQL As String

        strSQL = "SELECT TOP 1 cdAplicacao FROM CodigoAplicacao WHERE idCodigoAplicacao = " & parIdCodigoAplicacao
        locRetorno = 0

        If (Not supCreateRecordset(strSQL, 512, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.tpDynaset, locPlataformaCP, lcptRecordsetCP1)) = 0 Then
            If Not lcptRecordsetCP1.EOF Then
                locRetorno = lcptRecordsetCP1!cdAplicacao.Value
            End If
            lcptRecordsetCP1.Close()
        End If

        funRetornaCdAplicacaoID = locRetorno

    End Function


    ''' <summary>
    ''' Reverse of funRetornaCdAplicacaoID: looks up the id for a cdAplicacao and returns 0 when
    ''' none is found.
    ''' </summary>
    Private Function funRetornaidCdAplicacao(ByVal parcdAplicacao As Integer) As Integer
        Dim rst As DAORecordset

        Try
            funRetornaidCdAplicacao = 0
            If Not supCreateRecordset("SELECT TOP 1 idCodigoAplicacao FROM CodigoAplicacao WHERE cdAplicacao = " & parcdAplicacao, 512, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.tpDynaset, locPlataformaCP, rst) Then Exit Function
            If Not rst.EOF Then
                funRetornaidCdAplicacao = rst!idCodigoAplicacao.Value
            End If
            rst.Close()
        Catch ex As Exception
            ' Any exception is reported in a message box instead of being rethrown, so the caller
            ' gets whatever value the function held when it failed, 0 if the lookup never assigned
            ' one.
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
            Exit Function
        End Try
    End Function

    Public Function fugRetornaDescricaoTipoEmpenho(parcdDespesa As Integer, parDtAnoEmpenho As Short, parnrEmpenho As String, parAnoExercicio As Integer) As String
        Dim locTpEmpenho As Integer
        Dim locDescricao As String

        ' Empty text is returned unless integration is enabled for the fiscal year and the
        ' database opens; the lookup runs only between that open and the close below.
        If Not funIntegracaoCP(parAnoExercicio) Then
            fugRetornaDescricaoTipoEmpenho = String.Empty
            Exit Function
        End If

        If Not funAbreBancoDadosCP("LCcetil", parAnoExercicio) Then
            fugRetornaDescricaoTipoEmpenho = String.Empty
            Exit Function
        End If

        ' The number is padded with zeros to six digits, for example "45" becomes "000045", before
        ' it is matched against Empenho.nrEmpenho.
        parnrEmpenho = VB6Methods.Format6(parnrEmpenho, "000000", 0, 0)
        locTpEmpenho = funRetornaTipoEmpenho(parcdDespesa, parDtAnoEmpenho, parnrEmpenho)

        If Not funFechaBanco(True, True) Then
            supSMsgBox(String.Format("Erro no fechamento do banco {0}.", "GARMETIX CP"), vbInformation)
            fugRetornaDescricaoTipoEmpenho = String.Empty
            Exit Function
        End If

        ' Any other code, including the 0 returned when the lookup fails, matches no case and
        ' leaves locDescricao unset, so the function returns Nothing.
        Select Case locTpEmpenho
            Case 1
                locDescricao = "Ordinário"
            Case 2
                locDescricao = "Global"
            Case 3
                locDescricao = "Estimativa"
        End Select

        fugRetornaDescricaoTipoEmpenho = locDescricao
    End Function

    ''' <summary>
    ''' Returns cdTipoEmpenho for the empenho, or 0 when the expense, its unit or the empenho cannot
    ''' be found.
    ''' </summary>
    Public Function funRetornaTipoEmpenho(parcdDespesa As Integer, _
                                          parDtAnoEmpenho As Short, _
                                          parnrEmpenho As String) As Short

        Dim rst As DAORecordset
        Dim locUnidadeGestora As Short
        Dim locRetorno As Short = 0

        ' glbSQL is shared module state and is overwritten by each query here.
        glbSQL = "SELECT cdUnidadeGestora FROM Despesa WHERE cdDespesa = " & parcdDespesa
        If (Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.tpDynaset, locPlataformaCP, rst)) = 0 Then

            If Not rst.EOF Then
                locUnidadeGestora = rst!cdUnidadeGestora.Value
            Else

                ' The expense code is not in Despesa, so the same code is tried as a
                ' cdDespesaSecundaria; only if both tables miss is the read error shown.
                rst.Close()

                glbSQL = "SELECT cdUnidadeGestora FROM DespesaSecundaria WHERE cdDespesaSecundaria = " & parcdDespesa
                If (Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.tpDynaset, locPlataformaCP, rst)) = 0 Then

                    If Not rst.EOF Then
                        locUnidadeGestora = rst!cdUnidadeGestora.Value
                    Else
                        rst.Close()
                        supSMsgBox(" Erro de Leitura da tabela Despesa!" & vbCr & "Despesa número: " & parcdDespesa, vbExclamation)
                        Return locRetorno
                    End If

                Else
                    Return locRetorno
                End If

            End If

            ' Closes whichever recordset supplied the unit, from Despesa or DespesaSecundaria,
            ' before rst is reused for Empenho.
            rst.Close()

            glbSQL = "SELECT cdTipoEmpenho FROM Empenho"
            glbSQL = glbSQL & " WHERE cdUnidadeGestora = " & locUnidadeGestora
            glbSQL = glbSQL & " AND dtAnoEmissao = " & parDtAnoEmpenho
            ' Single quotes in the number are doubled so it stays inside the SQL string literal.
            glbSQL = glbSQL & " AND nrEmpenho = '" & Replace(parnrEmpenho, "'", "''") & "'"

            If (Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.tpDynaset, glbPlataforma, rst)) = 0 Then

                If rst.EOF Then
                    rst.Close()
                    supSMsgBox(String.Format("Empenho não cadastrado no {0}.", "GARMETIX CP"), vbExclamation)
                Else
                    locRetorno = rst!cdTipoEmpenho.Value
                    rst.Close()
                End If

            End If

        End If

        Return locRetorno

    End Function

    ''' <summary>
    ''' Same lookup path as funRetornaTipoEmpenho, but returns dtEmissaoEmpenho; #1/1/1900# is the
    ''' value returned when any step finds nothing.
    ''' </summary>
    Public Function funRetornaEmissaoEmpenho(parcdDespesa As Integer, _
                                             parDtAnoEmpenho As Short, _
                                             parnrEmpenho As String) As Date

        Dim rst As DAORecordset
        Dim locUnidadeGestora As Short
        Dim locRetorno As Date = #1/1/1900#

        glbSQL = "SELECT cdUnidadeGestora FROM Despesa WHERE cdDespesa = " & parcdDespesa
        If (Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.tpDynaset, locPlataformaCP, rst)) = 0 Then

            If Not rst.EOF Then
                locUnidadeGestora = rst!cdUnidadeGestora.Value
            Else

                rst.Close()

                glbSQL = "SELECT cdUnidadeGestora FROM DespesaSecundaria WHERE cdDespesaSecundaria = " & parcdDespesa
                If (Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.tpDynaset, locPlataformaCP, rst)) = 0 Then

                    If Not rst.EOF Then
                        locUnidadeGestora = rst!cdUnidadeGestora.Value
                    Else
                        rst.Close()
                        supSMsgBox(" Erro de Leitura da tabela Despesa!" & vbCr & "Despesa número: " & parcdDespesa, vbExclamation)
                        Return locRetorno
                    End If

                Else
                    Return locRetorno
                End If

            End If

            rst.Close()

            ' An empenho is matched on unit, issue year and number together, because the number
            ' alone does not reach Empenho without the unit resolved above.
            glbSQL = "SELECT dtEmissaoEmpenho FROM Empenho"
            glbSQL = glbSQL & " WHERE cdUnidadeGestora = " & locUnidadeGestora
            glbSQL = glbSQL & " AND dtAnoEmissao = " & parDtAnoEmpenho
            glbSQL = glbSQL & " AND nrEmpenho = '" & Replace(parnrEmpenho, "'", "''") & "'"

            If (Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.tpDynaset, glbPlataforma, rst)) = 0 Then

                If rst.EOF Then
                    rst.Close()
                    supSMsgBox(String.Format("Empenho não cadastrado no {0}.", "GARMETIX CP"), vbExclamation)
                Else
                    locRetorno = rst!dtEmissaoEmpenho.Value
                    rst.Close()
                End If

            End If

        End If

        Return locRetorno

    End Function
#End Region


End Module
