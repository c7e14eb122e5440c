' Classifies payroll items (verbas) into eSocial incidence codes for social security (CP), income
' tax (IRRF), FGTS, union dues and the RPPS regime. It works by querying the company tables
' VerbaIncidencia, VinculoEmpregaticioVerba, TipoFundoPrevidencia, Beneficiario and InstalacaoGPS.
' Most IncidenciaTributaria* methods first ask zzzVerificaSeTemProcesso whether the item already
' stores a code that requires a legal process, and keep that code. Otherwise they walk an ordered
' chain of checks where the first match wins. VerbaAtualizaIncidenciaTributaria turns the codes
' into eSocial_CampoItem IDs, saves the item and queues an S-1010 change, while
' buscaCamposRubricaseSocial returns the codes in a dictionary. Helpers that catch errors show a
' message box and yield 0 or False instead of rethrowing.
Option Strict Off
Option Explicit On

Imports GP.Dominio
Imports GARMETIX.eSocial.Layouts.Chaves.GP
Imports GP.DAO
Imports SULibrary
Imports VBLibrary

''' <summary>
''' Holds no fields; every method reads its connections from module-level globals, so the caller
''' needs those globals set before any call.
''' </summary>
Public Class clseSocialRubrica

    ''' <summary>
    ''' Returns an empty string when both the INSS and the IRRF codes fall in the accepted set 0,
    ''' 31, 32, 46, 47, 79, and the divergence message otherwise. IRRF is checked only when INSS
    ''' passes. Example: INSS 31 and IRRF 79 give "", while INSS 11 gives the message at once.
    ''' </summary>
    Public Function FundoPrevidenciaCritica(parFundo As Short, parVerba As Short) As String
        Dim resultado As String = ""
        Dim siglaIT As String = ""
        If parFundo = 1 Then 'Fundo padrão PrevidenciaRPPS
            ' For fund 1 the check runs on the item linked as destination of parVerba;
            ' RetornaVerbaDestino yields 0 when there is no link or the query fails, so the next
            ' line falls back to parVerba itself.
            Dim VerbaDestino As Short = RetornaVerbaDestino(parVerba)
            VerbaDestino = If(VerbaDestino = 0, parVerba, VerbaDestino)

            ' Under Option Strict Off the Short code converts to text with no padding, so 31
            ' becomes "31" and 0 becomes "0", matching the literals below.
            siglaIT = IncidenciaTributariaINSS(VerbaDestino)
            If siglaIT <> "0" And siglaIT <> "31" And siglaIT <> "32" And siglaIT <> "46" And siglaIT <> "47" And siglaIT <> "79" Then
                resultado = "Incidência Tributária dirvergente."
            Else
                siglaIT = IncidenciaTributariaIRRF(VerbaDestino)
                If siglaIT <> "0" And siglaIT <> "31" And siglaIT <> "32" And siglaIT <> "46" And siglaIT <> "47" And siglaIT <> "79" Then
                    resultado = "Incidência Tributária dirvergente."
                End If
            End If
        Else
            ' Funds other than 1 are validated on the item passed in, with no lookup of a linked
            ' item.
            siglaIT = IncidenciaTributariaINSS(parVerba)
            If siglaIT <> "0" And siglaIT <> "31" And siglaIT <> "32" And siglaIT <> "46" And siglaIT <> "47" And siglaIT <> "79" Then
                resultado = "Incidência Tributária dirvergente."
            Else
                siglaIT = IncidenciaTributariaIRRF(parVerba)
                If siglaIT <> "0" And siglaIT <> "31" And siglaIT <> "32" And siglaIT <> "46" And siglaIT <> "47" And siglaIT <> "79" Then
                    resultado = "Incidência Tributária dirvergente."
                End If
            End If
        End If

        Return resultado
    End Function

    ''' <summary>
    ''' Static table from an origin item number to a code for the given field, returned as text. Any
    ''' field or origin not listed yields "0". Example: codIncIRRF with origin 1364 gives "35",
    ''' while codIncSIND with 1114 gives "0". parVerbaDestino plays no part in the result.
    ''' </summary>
    Public Function IncidenciaTributaria_Destino(ByVal parCampo As String, ByVal parVerbaOrigem As Short, ByVal parVerbaDestino As Object) As String
        Dim resultado As String = "0"

        Select Case parCampo
            Case "codIncCP"

                Select Case parVerbaOrigem
                    Case 1404, 1405
                        resultado = "22"
                    Case 1110, 1160, 1309, 1163
                        resultado = "31"
                    Case 1111
                        resultado = "32"
                    Case 1004, 1166
                        resultado = "51"
                End Select
            Case "codIncIRRF"
                Select Case parVerbaOrigem
                    Case 1114
                        resultado = "31"
                    Case 1116
                        resultado = "32"
                    Case 1115
                        resultado = "33"
                    Case 1364, 1095, 1096, 1318, 1317, 1264, 1307
                        resultado = "35"
                End Select
            Case "codIncSIND"
                Select Case parVerbaOrigem
                    Case 1364
                        resultado = "31"
                End Select

        End Select

        Return resultado
    End Function


    ''' <summary>
    ''' Builds the query for the allowed eSocial_CampoItem rows of one field name, doubling single
    ''' quotes in the name. Callers append further " AND ..." conditions, so the text must end
    ''' inside the WHERE clause. A field not listed in the Select Case gets no code restriction.
    ''' </summary>
    Public Function IncidenciaTributaria_MontaSql(ByVal parCampo As String) As String

        Dim sql As String = ""

        sql = sql + " SELECT cmpItem.ID, cmpItem.CD_ITEM, cmpItem.DS_ITEM"
        sql = sql + "   FROM eSocial_CampoItem cmpItem"
        sql = sql + " INNER JOIN eSocial_Campo cmp ON cmp.ID = cmpItem.ID_CAMPO"
        sql = sql + " WHERE NM_CAMPO = '" & Replace(parCampo, "'", "''") & "'"

        Select Case parCampo
            Case "codIncCP"
                sql = sql + " AND cmpItem.CD_ITEM IN ('00','01','13','14','15','16','25','26','34','35','91','92','93','94', '95', '96', '97', '98' )"
            Case "codIncIRRF"
                ' The IRRF list holds both '9' and '09', so this value matches whether or not the
                ' caller zero-padded it.
                sql = sql + " AND cmpItem.CD_ITEM IN ( '9','09','11','12','13','14','31','32','33','34','41','42','43','46','47', '48','51','52','53','54','61','62','63','64','65','66','67',
                '70','71','72','73','74','75','76','77', '700', '701', '79', '9011', 
                '9012', '9013', '9014', '9031','9032','9033', '9034', '9831', '9832', '9833', '9834', '9041', '9042', '9043', '9046', '9047', '9048', '9051', '9052', '9053', '9054', '9061', '9062',
                '9063', '9064', '9065', '9066', '9067', '9082', '9083' )"
            Case "codIncFGTS"
                sql = sql + " AND cmpItem.CD_ITEM IN ('00','91')"
            Case "codIncSIND"
                sql = sql + " AND cmpItem.CD_ITEM IN ('00','91')"
            Case "codIncCPRP"
                sql = sql + " AND cmpItem.CD_ITEM IN ('00','11','12','31','32','91')"
            Case Else

        End Select

        Return sql
    End Function

    ''' <summary>
    ''' Same base query as IncidenciaTributaria_MontaSql, but limited to the codes that demand a
    ''' legal process (91–95 depending on the field). A code found here makes the classifiers keep
    ''' the stored value instead of recomputing it.
    ''' </summary>
    Public Function IncidenciaTributaria_MontaSql_ExigeProcesso(ByVal parCampo As String) As String

        Dim sql As String = ""

        sql = sql + " SELECT cmpItem.ID, cmpItem.CD_ITEM, cmpItem.DS_ITEM"
        sql = sql + " FROM eSocial_CampoItem cmpItem"
        sql = sql + " INNER JOIN eSocial_Campo cmp ON cmp.ID = cmpItem.ID_CAMPO"
        sql = sql + " WHERE NM_CAMPO = '" & Replace(parCampo, "'", "''") & "'"

        Select Case parCampo
            Case "codIncCP"
                sql = sql + " AND cmpItem.CD_ITEM IN ('91','92','93','94')"

            Case "codIncIRRF"
                sql = sql + " AND cmpItem.CD_ITEM IN ('91','92','93','94','95')"

            Case "codIncFGTS"
                sql = sql + " AND cmpItem.CD_ITEM IN ('91')"

            Case "codIncSIND"
                sql = sql + " AND cmpItem.CD_ITEM IN ('91')"
            Case "codIncCPRP"
                sql = sql + " AND cmpItem.CD_ITEM IN ('91')"
        End Select

        Return sql
    End Function

    ''' <summary>
    ''' Returns True when the query for the field's allowed codes returns a row. parCD is ByRef, so
    ''' the caller sees the padded value. When parCD is blank no code filter is added, and the
    ''' result only says whether the field has any allowed item.
    ''' </summary>
    Public Function IncidenciaTributaria_PermiteAlterar(ByVal parCampo As String, ByRef parCD As String) As Boolean

        Dim resultado As Boolean = False
        Dim Sql As String = ""
        ' Single-character codes are padded because stored CD_ITEM values are two digits, for
        ' example "1" becomes "01".
        If VB6Methods.Len6(parCD) = 1 Then
            parCD = "0" & parCD
        End If

        Sql = IncidenciaTributaria_MontaSql(parCampo)

        If Not String.IsNullOrWhiteSpace(parCD) Then
            Sql = Sql + " AND cmpItem.CD_ITEM = '" & Replace(parCD, "'", "''") & "'"
        End If

        Dim rs As DAORecordset
        ' Under Option Strict Off, a successful call gives (Not True) = 0, which is True. So the
        ' EOF test and the Close run only on success, and resultado stays False when the query
        ' fails.
        If (Not modSUSQL.supCreateRecordset(Sql, 0, glbDatabase, glbDataBaseODBC, 2, glbPlataforma, rs)) = 0 Then
            If Not rs.EOF Then
                resultado = True
            End If
            rs.Close()
        End If

        Return resultado
    End Function

    ''' <summary>
    ''' Like IncidenciaTributaria_PermiteAlterar, but the code filter is always appended, so a row
    ''' must match both the allowed list and this exact code.
    ''' </summary>
    Public Function IncidenciaTributaria_ValidaValorInformado(ByVal parCampo As String, ByRef parCD As String) As Boolean

        Dim resultado As Boolean = False

        If VB6Methods.Len6(parCD) = 1 Then
            parCD = "0" & parCD
        End If


        Dim Sql As String = IncidenciaTributaria_MontaSql(parCampo) + " AND cmpItem.CD_ITEM = '" & Replace(parCD, "'", "''") & "'"

        Dim rs As DAORecordset
        If (Not modSUSQL.supCreateRecordset(Sql, 0, glbDatabase, glbDataBaseODBC, 2, glbPlataforma, rs)) = 0 Then
            If Not rs.EOF Then
                resultado = True
            End If
            rs.Close()
        End If

        Return resultado
    End Function

    ''' <summary>
    ''' True when the padded code is in the field's process-required list. Example: codIncCP "91"
    ''' gives True, while "9" becomes "09", which that list lacks, so it gives False.
    ''' </summary>
    Public Function IncidenciaTributaria_ExigeProcesso(ByVal parCampo As String, ByRef parCD As String) As Boolean

        Dim resultado As Boolean = False

        If VB6Methods.Len6(parCD) = 1 Then
            parCD = "0" & parCD
        End If

        Dim Sql As String = IncidenciaTributaria_MontaSql_ExigeProcesso(parCampo) + " AND cmpItem.CD_ITEM = '" & Replace(parCD, "'", "''") & "'"

        Dim rs As DAORecordset
        If (Not modSUSQL.supCreateRecordset(Sql, 0, glbDatabase, glbDataBaseODBC, 2, glbPlataforma, rs)) = 0 Then
            If Not rs.EOF Then
                resultado = True
            End If
            rs.Close()
        End If

        Return resultado
    End Function

	''' <summary>
	''' Returns a stored process code unchanged. Otherwise it tests the FGTS incidences in order and
	''' the first hit wins, so an item carrying both 3180 and 3181 gets 11. The initial -1 is
	''' overwritten by the process check before any use.
	''' </summary>
	Public Function IncidenciaTributariaFGTS(ByVal parVerba As Short) As Short

		Dim resultado As Short = -1

		resultado = zzzVerificaSeTemProcesso(parVerba, "codIncFGTS")

        If resultado = 0 Then

            ' Com incidência de FGTS.
            If zzzLeituraVerbaIncidencia(parVerba, "3180") Then
                resultado = 11
            Else

                ' Sem incidência de FGTS.
                If zzzLeituraVerbaIncidencia(parVerba, "3181") Then
                    resultado = 12
                Else

                    ' Exig. susp. jud. depósito apurado por evento/S-1298 ou S-1299.
                    If zzzLeituraVerbaIncidencia(parVerba, "3164,3236") Then
                        resultado = 21
                    Else
                        resultado = 0

                    End If
                End If
            End If
        End If


        Return resultado

	End Function

    ''' <summary>
    ''' Returns a stored process code unchanged. Otherwise incidence 3182 gives 11, then an item
    ''' linked as destination of origin 1009 gives 31, and anything else gives 0.
    ''' </summary>
    Public Function IncidenciaTributariaSindical(ByVal parVerba As Short) As Short

        Dim resultado As Short = -1

        resultado = zzzVerificaSeTemProcesso(parVerba, "codIncSIND")

        If resultado = 0 Then


            ' Com incidência de Contribuição Sindical Patronal.
            If zzzLeituraVerbaIncidencia(parVerba, "3182") Then
                resultado = 11
            Else

                If VerificaVerbaDestino("1009", parVerba) Then
                    resultado = 31
                Else

                    resultado = 0

                End If
            End If
        End If

        Return resultado

    End Function

    ''' <summary>
    ''' Unlike the other classifiers this one never consults a stored process code. Fund checks run
    ''' before incidence checks, so any fund match wins over the 3125/3162/3126 rules.
    ''' </summary>
    Public Function IncidenciaTributariaRPPS(ByVal parVerba As Short) As Short

        If VerificaVerbaDestino("1163", parVerba) Then
            Return 31
        End If
        ' For the default fund the lookup uses the item's origin; when the item has no origin,
        ' RetornaVerbaOrigem gives 0 and VerificaFundoPrevidencia exits early with 0, so this test
        ' fails.
        If VerificaFundoPrevidencia(RetornaVerbaOrigem(parVerba), 31, True) > 0 Then
            Return 31
        End If
        If VerificaFundoPrevidencia(parVerba, 31, False) > 0 Then
            Return 31
        End If
        ' 32 uses the 13th-salary deduction column of the fund table, where 31 used the payroll
        ' deduction column.
        If VerificaFundoPrevidencia(RetornaVerbaOrigem(parVerba), 32, True) > 0 Then
            Return 32
        End If
        If VerificaFundoPrevidencia(parVerba, 32, False) > 0 Then
            Return 32
        End If
        'Se não foi encontrado Não incidência padrão
        'Com incidência de Contribuição Previdenciária Patronal para o Regime Próprio de Previdência Social (RPPS).
        If zzzLeituraVerbaIncidencia(parVerba, "3125, 3162") Then
            Return 11
        Else
            'Sem incidência de Contribuição Previdenciária Patronal para o Regime Próprio de Previdência Social (RPPS).
            If zzzLeituraVerbaIncidencia(parVerba, "3126") Then
                Return 12
            Else
                Return 0

            End If
        End If
    End Function

    ''' <summary>
    ''' "S" when the item has incidence 3177 or 3178 with operation '+', else "N"; the Repercute*
    ''' methods below follow the same pattern with other incidence codes.
    ''' </summary>
    Public Function RepercuteDSR(ByVal parVerba As Short) As String
        Dim resultado As String = "N"

        If zzzLeituraVerbaIncidencia(parVerba, "3177,3178") Then
            resultado = "S"
        End If

        Return resultado
    End Function

    ''' <summary>
    ''' Loads the item, computes the CP, IRRF, FGTS and SIND codes, and converts each to the
    ''' eSocial_CampoItem ID the item stores. It then saves the item and queues it for the S-1010
    ''' layout. The result is True unless clsVerbaBLL reports an error after these steps.
    ''' </summary>
    Public Function VerbaAtualizaIncidenciaTributaria(ByVal parVerba As Short) As Boolean
        Dim boRes As Boolean = False
        Dim oVerbaBLL As clsVerbaBLL = New clsVerbaBLL
        Dim oValida As clseSocialValida = New clseSocialValida
        Dim cdIncidencia As Short


        'Carrega a verba a ser analisada, calcula as incidẽncias e atribui aos campos locais.
        oVerbaBLL.Obtem(parVerba)

        'codIncCP
        cdIncidencia = IncidenciaTributariaINSS(oVerbaBLL.cdVerba)
        ' RetornaCampoID finds the field and RetornaCampoItemID maps the numeric code to that
        ' field's item ID, which is the value the item column holds.
        oVerbaBLL.codIncCP = oValida.RetornaCampoItemID(oValida.RetornaCampoID("codIncCP"), cdIncidencia)

        'codIncIRRF
        cdIncidencia = IncidenciaTributariaIRRF(oVerbaBLL.cdVerba)
        oVerbaBLL.codIncIRRF = oValida.RetornaCampoItemID(oValida.RetornaCampoID("codIncIRRF"), cdIncidencia)

        'codIncFGTS
        cdIncidencia = IncidenciaTributariaFGTS(oVerbaBLL.cdVerba)
        oVerbaBLL.codIncFGTS = oValida.RetornaCampoItemID(oValida.RetornaCampoID("codIncFGTS"), cdIncidencia)

        'codIncSIND
        cdIncidencia = IncidenciaTributariaSindical(oVerbaBLL.cdVerba)
        oVerbaBLL.codIncSIND = oValida.RetornaCampoItemID(oValida.RetornaCampoID("codIncSind"), cdIncidencia)
        ' Grava runs before the queue call, so the S-1010 change is built from the saved values.
        oVerbaBLL.Grava()

        'Verifica se a verba já foi enviada ao eSocial e envia para fila de eventos.
        EnviarParaFilaEsocial(parVerba)

        ' TemErro is checked only after the queue step, so the queue call happens even when the
        ' save reported an error.
        If oVerbaBLL.TemErro() Then
            boRes = False
            oVerbaBLL = Nothing
            oValida = Nothing
        Else
            boRes = True
            oVerbaBLL = Nothing
            oValida = Nothing
        End If

        Return boRes
    End Function

    ''' <summary>
    ''' Fills the S-1010 key from the layout object with this item code and calls Alterar. Any
    ''' exception becomes a critical message box and is not rethrown, so
    ''' VerbaAtualizaIncidenciaTributaria carries on.
    ''' </summary>
    Private Sub EnviarParaFilaEsocial(PCdVerba As Integer)
        Dim oS1010 As New clseSocialLayoutS1010
        Dim oChave As New ChaveS1010
        Try
            oChave = oS1010.ObterChave
            oChave.CdVerba = PCdVerba
            oS1010.Alterar(oChave)

        Catch ex As Exception
            Call supSMsgBox(supRetornaErroTraduzido(Err, False), vbCritical)
        End Try

    End Sub

	Public Function Repercute13S(ByVal parVerba As Short) As String

		Dim resultado As String = "N"

        If zzzLeituraVerbaIncidencia(parVerba, "3132") Then
            resultado = "S"
        End If

        Return resultado

	End Function

	Public Function RepercuteFerias(ByVal parVerba As Short) As String

        Dim resultado As String = "N"

        If zzzLeituraVerbaIncidencia(parVerba, "3019") Then
            resultado = "S"
        End If

        Return resultado

    End Function


	Public Function RepercuteRescisao(ByVal parVerba As Short) As String

		Dim resultado As String = "N"

        If zzzLeituraVerbaIncidencia(parVerba, "3056") Then
            resultado = "S"
        End If

        Return resultado

	End Function

	''' <summary>
	''' Returns a stored process code unchanged. Otherwise it walks a long first-match chain:
	''' incidences 3120, 3122 and 3121, then destination links, pension fund columns (the default
	''' fund through the origin item, then other funds through the item itself), and pension
	''' beneficiary columns. Then comes the hard-coded item 1377 and the linked groups for 74 and
	''' 75. Anything left gets 79, so this path never returns 0. Example: no process and no
	''' 3120/3122/3121, but linked from 1110, gives 41.
	''' </summary>
	Public Function IncidenciaTributariaIRRF(ByVal parVerba As Short) As Short

		Dim resultado As Short = -1

		resultado = zzzVerificaSeTemProcesso(parVerba, "codIncIRRF")

        If resultado = 0 Then

            ' Parcela de rendimento tributável sujeito a tributação.
            If zzzLeituraVerbaIncidencia(parVerba, "3120") Then
                resultado = 11
            Else

                ' Parcela de rendimento relativo a pensão, proventos de aposentadoria ou reforma, ou de outros rendimentos de caráter permanente recebidos acumuladamente, sujeito a tributação exclusiva.
                If zzzLeituraVerbaIncidencia(parVerba, "3122") Then
                    resultado = 12
                Else

                    ' Parcela de rendimento isento / não tributável.
                    If zzzLeituraVerbaIncidencia(parVerba, "3121") Then
                        resultado = 13

                    ElseIf VerificaVerbaDestino("1114", parVerba) Then
                        resultado = 31
                    ElseIf VerificaVerbaDestino("1116", parVerba) Then
                        resultado = 32
                    ElseIf VerificaVerbaDestino("1115", parVerba) Then
                        resultado = 33
                    ElseIf VerificaVerbaDestino("1110", parVerba) Then
                        resultado = 41
                    ElseIf VerificaVerbaDestino("1111", parVerba) Then
                        resultado = 42
                    ElseIf VerificaVerbaDestino("1160", parVerba) Then
                        resultado = 43
                    ElseIf VerificaFundoPrevidencia(RetornaVerbaOrigem(parVerba), 46, True) > 0 Then
                        resultado = 46
                    ElseIf VerificaFundoPrevidencia(parVerba, 46, False) > 0 Then
                        resultado = 46
                    ElseIf VerificaFundoPrevidencia(RetornaVerbaOrigem(parVerba), 47, True) > 0 Then
                        resultado = 47
                    ElseIf VerificaFundoPrevidencia(parVerba, 47, False) > 0 Then
                        resultado = 47
                    ElseIf VerificaBeneficiarioPensao(parVerba, 51) Then
                        resultado = 51
                    ElseIf VerificaBeneficiarioPensao(parVerba, 52) Then
                        resultado = 52
                    ElseIf VerificaBeneficiarioPensao(parVerba, 53) Then
                        resultado = 53
                    ElseIf parVerba = 1377 Then
                        resultado = 70
                    ElseIf VerificaVerbaDestino("1144,1145,1148,1246,1247,1249", parVerba) Then
                        resultado = 74  'pro-labore
                    ElseIf VerificaVerbaDestino("1095,1096,1264,1307,1317,1318", parVerba) Then
                        resultado = 75
                    Else
                        resultado = 79

                    End If
                End If
            End If
        End If


        Return resultado
    End Function

    ''' <summary>
    ''' Maps the item's tpCategoria to a type number: P or V give 1, D gives 2, F gives 3. Any other
    ''' value, a missing item or a failed query gives 0. buscaCamposRubricaseSocial uses this number
    ''' as the tpRubr code.
    ''' </summary>
    Public Function retornaTipoRubrica(ByVal parVerba As Short) As Short

        Dim sql As String
        Dim resultado As Short = 0

        sql = "Select tpCategoria From Verba Where cdVerba = " & parVerba

        Dim rs As DAORecordset
        If (Not modSUSQL.supCreateRecordset(sql, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, 2, glbPlataforma, rs)) = 0 Then
            If Not rs.EOF Then

                Select Case rs("TpCategoria").Value

                    Case "P"
                        resultado = 1
                    Case "V"
                        resultado = 1
                    Case "D"
                        resultado = 2
                    Case "F"
                        resultado = 3
                    Case Else
                        resultado = 0

                End Select


            End If
        End If

        Return resultado
    End Function


    ''' <summary>
    ''' True when the item has at least one of the listed incidence codes with operation '+'.
    ''' parIncidencia is a comma-separated list placed inside IN (...), for example "3123, 3159".
    ''' Query failure or an exception gives False.
    ''' </summary>
    Private Function zzzLeituraVerbaIncidencia(ByVal parVerba As Short, ByRef parIncidencia As String) As Boolean

        Try

            Dim rs As DAORecordset
            zzzLeituraVerbaIncidencia = False

            ' Replaces an empty list with 0 so the IN clause is never empty.
            If parIncidencia = "" Then
                parIncidencia = "0"
            End If

            If Not modSUSQL.supCreateRecordset("Select cdVerba From VerbaIncidencia " & _
             " Where cdVerba = " & parVerba & _
             " And cdIncidencia in (" & parIncidencia & ")" & _
             " And inOperacao = '+'", 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, 2, glbPlataforma, rs) Then Exit Function

            If Not rs.EOF Then
                zzzLeituraVerbaIncidencia = True
            Else
                zzzLeituraVerbaIncidencia = False
            End If
            rs.Close()

        Catch ex As Exception
            Call supSMsgBox(supRetornaErroTraduzido(Err, True), 10)
            zzzLeituraVerbaIncidencia = False

        End Try


    End Function

    ''' <summary>
    ''' Returns cdVerba from the first row of InstalacaoGPS, or 0 when there are no rows or the
    ''' query fails. The classifiers call it on each use, so each call is a fresh query.
    ''' </summary>
    Public Function LeituraInstalacaoGPS() As Short
        Dim rs As DAORecordset

        Try
            LeituraInstalacaoGPS = 0

            If Not modSUSQL.supCreateRecordset("Select cdVerba From InstalacaoGPS ", 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, 2, glbPlataforma, rs) Then Exit Function
            If Not rs.EOF Then LeituraInstalacaoGPS = rs("cdVerba").Value
            rs.Close()
        Catch ex As Exception
            Call supSMsgBox(supRetornaErroTraduzido(Err, True), 10)
            LeituraInstalacaoGPS = 0
        End Try

    End Function

    ''' <summary>
    ''' True when any link row has this destination and an origin in the comma-separated
    ''' parVerbaOrigem list. Example: "1144,1145" with destination 2001 is True if either origin
    ''' links to 2001.
    ''' </summary>
    Public Function VerificaVerbaDestino(ByVal parVerbaOrigem As String, ByVal parVerbaDestino As Object) As Boolean
        Dim rs As DAORecordset

        Try
            VerificaVerbaDestino = False

            If Not modSUSQL.supCreateRecordset("Select cdVerbaDestino From VinculoEmpregaticioVerba" & _
            " Where cdverbaOrigem in (" & parVerbaOrigem & _
            ")" & _
            " And cdVerbaDestino = " & parVerbaDestino, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, 2, glbPlataforma, rs) Then Exit Function

            If Not rs.EOF Then
                VerificaVerbaDestino = True
            End If
            rs.Close()

        Catch ex As Exception
            Call supSMsgBox(supRetornaErroTraduzido(Err, True), 10)
            VerificaVerbaDestino = False
        End Try

    End Function

    ''' <summary>
    ''' Gives the origin of the first link row whose destination is parVerbaDestino, or 0 when there
    ''' is none or the query fails. When several origins exist only the first row read counts.
    ''' </summary>
    Public Function RetornaVerbaOrigem(ByVal parVerbaDestino As Object) As Short
        Dim rs As DAORecordset

        Try
            RetornaVerbaOrigem = 0

            If Not modSUSQL.supCreateRecordset("Select cdVerbaOrigem From VinculoEmpregaticioVerba" & _
            " Where cdVerbaDestino = " & parVerbaDestino, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, 2, glbPlataforma, rs) Then Exit Function
            If Not rs.EOF Then RetornaVerbaOrigem = rs("cdverbaOrigem").Value
            rs.Close()

        Catch ex As Exception
            Call supSMsgBox(supRetornaErroTraduzido(Err, True), 10)
            RetornaVerbaOrigem = 0
        End Try

    End Function

    ''' <summary>
    ''' Mirror of RetornaVerbaOrigem: the first destination linked from parVerbaOrigem, or 0.
    ''' </summary>
    Public Function RetornaVerbaDestino(ByVal parVerbaOrigem As Object) As Short
        Dim rs As DAORecordset

        Try
            RetornaVerbaDestino = 0

            If Not modSUSQL.supCreateRecordset("Select cdVerbaDestino From VinculoEmpregaticioVerba" & _
            " Where cdVerbaOrigem = " & parVerbaOrigem, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, 2, glbPlataforma, rs) Then Exit Function
            If Not rs.EOF Then RetornaVerbaDestino = rs("cdverbaDestino").Value
            rs.Close()

        Catch ex As Exception
            Call supSMsgBox(supRetornaErroTraduzido(Err, True), 10)
            RetornaVerbaDestino = 0
        End Try

    End Function

    ''' <summary>
    ''' Searches plan type 1 funds, either fund 1 (parFundoPadrao True) or all other funds. It
    ''' matches parVerba against the payroll deduction column for IT 31 and 46, or the 13th-salary
    ''' column otherwise. The returned column is the same one that was filtered on, so the result is
    ''' parVerba when a row matches and 0 otherwise. Example: IT 32, item 250, one matching fund
    ''' gives 250. Other IT values still run the query but leave the result at 0.
    ''' </summary>
    Public Function VerificaFundoPrevidencia(ByVal parVerba As Short, ByVal parIT As Object, ByVal parFundoPadrao As Boolean) As Short
        Dim rs As DAORecordset
        Dim sql As String = ""

        Try
            VerificaFundoPrevidencia = 0

            sql = "Select * From TipoFundoPrevidencia"
            sql = sql & " Where cdTipoPlano = 1"

            If parFundoPadrao Then
                ' An item without an origin reaches here as 0 from RetornaVerbaOrigem; exiting
                ' keeps it from matching a fund whose deduction column is 0.
                If parVerba = 0 Then Exit Function
                sql = sql & " And cdFundoPrevidencia = 1"
                If parIT = 31 Or parIT = 46 Then
                    sql = sql & " And cdverbadescfolha = " & parVerba
                Else
                    sql = sql & " And cdVerbaDesc13Slr = " & parVerba
                End If
            Else
                sql = sql & " And cdFundoPrevidencia <> 1"
                If parIT = 31 Or parIT = 46 Then
                    sql = sql & " And cdverbadescfolha = " & parVerba
                Else
                    sql = sql & " And cdVerbaDesc13Slr = " & parVerba
                End If
            End If

            If Not modSUSQL.supCreateRecordset(sql, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, 2, glbPlataforma, rs) Then Exit Function
            ' The loop overwrites the result on each row, so the last matching row decides,
            ' although every match holds the same value.
            Do While Not rs.EOF
                Select Case parIT
                    Case 31 : VerificaFundoPrevidencia = rs("cdVerbaDescFolha").Value
                    Case 32 : VerificaFundoPrevidencia = rs("cdVerbaDesc13Slr").Value
                    Case 46 : VerificaFundoPrevidencia = rs("cdVerbaDescFolha").Value
                    Case 47 : VerificaFundoPrevidencia = rs("cdVerbaDesc13Slr").Value
                End Select
                rs.MoveNext()
            Loop
            rs.Close()

        Catch ex As Exception
            Call supSMsgBox(supRetornaErroTraduzido(Err, True), 10)
            VerificaFundoPrevidencia = 0
        End Try

    End Function

    ''' <summary>
    ''' Checks whether any beneficiary uses the item: 51 checks the regular item column, 52 the
    ''' 13th-salary column and 53 the vacation column. Any other IT value gets the always-false
    ''' WHERE (1=0), so the result is False.
    ''' </summary>
    Public Function VerificaBeneficiarioPensao(ByVal parVerba As Short, ByVal parIT As Object) As Boolean
        Dim rs As DAORecordset
        Dim sql As String = ""

        Try
            VerificaBeneficiarioPensao = False
            sql = "Select cdverba, cdVerbaFerias, cdVerba13Slr  From Beneficiario"

            Select Case parIT
                Case 51 : sql = sql & " Where (cdverba = " & parVerba & ")"
                Case 52 : sql = sql & " Where (cdVerba13Slr = " & parVerba & ")"
                Case 53 : sql = sql & " Where (cdVerbaFerias = " & parVerba & ")"
                Case Else : sql = sql & " Where (1=0)"
            End Select


            If Not modSUSQL.supCreateRecordset(sql, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, 2, glbPlataforma, rs) Then Exit Function
            If Not rs.EOF Then
                VerificaBeneficiarioPensao = True
            End If
            rs.Close()

        Catch ex As Exception
            Call supSMsgBox(supRetornaErroTraduzido(Err, True), 10)
            VerificaBeneficiarioPensao = False
        End Try

    End Function

    ''' <summary>
    ''' Reads the eSocial_CampoItem ID stored in the Verba column named by parCampo, then resolves
    ''' its CD_ITEM. It returns that code when IncidenciaTributaria_ExigeProcesso accepts it, else
    ''' 0. Example: codIncCP stored as item "91" returns 91, and IncidenciaTributariaINSS then skips
    ''' its own rules. parCampo is used as a column name, so it must name a real Verba column.
    ''' </summary>
    Private Function zzzVerificaSeTemProcesso(ByVal parVerba As Short, ByVal parCampo As String) As Integer

        'Retorna 0 se não exigir processo
        Dim rs As DAORecordset
        Dim sql As String = ""
        Dim strDatabase As String = ""
        Try
            zzzVerificaSeTemProcesso = 0


            ' The query runs on the company connection, so the eSocial tables are qualified with a
            ' database name taken from glbDataBaseODBC.Connect.
            strDatabase = supRetornaParametro(glbDataBaseODBC.Connect, "DATABASE", "")

            sql = "Select CI.CD_ITEM From Verba V"
            sql = sql + " Inner Join " & strDatabase & ".dbo.eSocial_Campo C ON (C.NM_CAMPO = '" + parCampo + "')"
            sql = sql + " Inner Join " & strDatabase & ".dbo.eSocial_CampoItem CI ON (CI.ID_CAMPO = C.ID AND V." + parCampo + " = CI.ID)"

            sql = sql & " Where cdverba = " & parVerba

            If Not modSUSQL.supCreateRecordset(sql, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, 2, glbPlataforma, rs) Then Exit Function

            If Not rs.EOF Then
                If IncidenciaTributaria_ExigeProcesso(parCampo, VB6SpecialMethods.ByVal6(rs("CD_ITEM").Value)) Then
                    ' The stored CD_ITEM text becomes the Integer result through late-bound
                    ' conversion under Option Strict Off.
                    zzzVerificaSeTemProcesso = rs("CD_ITEM").Value
                End If
            End If

            rs.Close()

        Catch ex As Exception
            Call supSMsgBox(supRetornaErroTraduzido(Err, True), 10)
            zzzVerificaSeTemProcesso = 0

        End Try

    End Function

	''' <summary>
	''' Returns a stored process code unchanged. The GPS installation item and items linked from
	''' 1404 or 1405 can return early with 21 or 22, but only when they carry the listed incidences;
	''' otherwise they fall through. Next come the links and non-default fund columns for 31, 32 and
	''' 51, and only then the 3123/3159 and 3124 incidences. Unlike the RPPS method, fund 1 is never
	''' consulted.
	''' </summary>
	Public Function IncidenciaTributariaINSS(ByVal parVerba As Short) As Short

		Dim resultado As Short = -1

		resultado = zzzVerificaSeTemProcesso(parVerba, "codIncCP")

        If resultado = 0 Then

            ' Patronal incidente sobre a parcela, respeitado o limite máximo.
            If parVerba = LeituraInstalacaoGPS() Then
                If zzzLeituraVerbaIncidencia(parVerba, "3123, 3159, 3162") Then
                    resultado = 21
                    Return resultado
                End If
            End If

            If VerificaVerbaDestino("1404", parVerba) Then
                If zzzLeituraVerbaIncidencia(parVerba, "1390, 3124") Then
                    resultado = 22
                    Return resultado
                End If
            End If

            If VerificaVerbaDestino("1405", parVerba) Then
                If zzzLeituraVerbaIncidencia(parVerba, "1390, 3124") Then
                    resultado = 22
                    Return resultado
                End If
            End If

            If VerificaVerbaDestino("1110,1160,1309", parVerba) Then
                resultado = 31
            ElseIf VerificaFundoPrevidencia(parVerba, 31, False) > 0 Then
                resultado = 31
            ElseIf VerificaVerbaDestino("1111", parVerba) Then
                resultado = 32
            ElseIf VerificaFundoPrevidencia(parVerba, 32, False) > 0 Then
                resultado = 32
            ElseIf VerificaVerbaDestino("1004,1166", parVerba) Then
                resultado = 51
            Else
                ' Não há fundo de previdência identificado. Continuar classificação padrão.
                ' Com incidência de Contribuição Previdenciária Patronal para o Regime Geral de Previdência Social (RGPS).
                If zzzLeituraVerbaIncidencia(parVerba, "3123, 3159") Then
                    resultado = 11
                Else

                    ' Sem incidência de Contribuição Previdenciária Patronal para o Regime Geral de Previdência Social (RGPS).
                    If zzzLeituraVerbaIncidencia(parVerba, "3124") Then
                        resultado = 12

                    Else
                        resultado = 0

                    End If
                End If
            End If
        End If


        Return resultado
    End Function

    ''' <summary>
    ''' Classifies one incidence code for a field, and later checks overwrite earlier ones. Example:
    ''' 3123 on the GPS installation item first gives 11, then becomes 21. For codIncIRRF any
    ''' unlisted code ends as 74 or 79, never 0, and an unknown field gives 0. parVerba is text
    ''' compared with LeituraInstalacaoGPS's Short through late binding.
    ''' </summary>
    Public Function RubricaClassificaIncidencia(ByVal parCampo As String, ByVal parVerba As String, ByVal parIncidencia As Object) As Short
        Dim retorno As Short = 0

        Select Case parCampo
            Case "codIncCP"
                Select Case parIncidencia
                    Case 3123 : retorno = 11
                    Case 3159 : retorno = 11
                End Select

                If parIncidencia = 3124 Then retorno = 12

                If parVerba = LeituraInstalacaoGPS() Then
                    Select Case parIncidencia
                        Case 3123 : retorno = 21
                        Case 3159 : retorno = 21
                        Case 3125 : retorno = 21
                        Case 3162 : retorno = 21
                    End Select
                End If

                If VerificaVerbaDestino("1404", parVerba) Then
                    Select Case parIncidencia
                        Case 1390 : retorno = 22
                        Case 3124 : retorno = 22
                        Case 3126 : retorno = 22
                    End Select
                End If

                If VerificaVerbaDestino("1405", parVerba) Then
                    Select Case parIncidencia
                        Case 1390 : retorno = 22
                        Case 3124 : retorno = 22
                        Case 3126 : retorno = 22
                    End Select
                End If
            Case "codIncIRRF"
                Select Case parIncidencia
                    Case 3120 : retorno = 11
                    Case 3122 : retorno = 12
                    Case 3121 : retorno = 13
                    Case 1377 : retorno = 70
                    Case Else
                        If VerificaVerbaDestino("1144,1145,1148,1246,1247,1249", parVerba) Then
                            retorno = 74 'pro-labore
                        Else
                            retorno = 79
                        End If
                End Select

            Case "codIncFGTS"
                Select Case parIncidencia
                    Case 3180 : retorno = 11
                    Case 3164 : retorno = 21
                    Case 3181 : retorno = 12
                    Case 3236 : retorno = 21
                End Select

            Case "codIncSIND"
                Select Case parIncidencia
                    Case 3182 : retorno = 11
                End Select

            Case "codIncCPRP"
                Select Case parIncidencia
                    Case 3162 : retorno = 11
                    Case 3125 : retorno = 11
                    Case 3126 : retorno = 12

                End Select

            Case Else


        End Select

        RubricaClassificaIncidencia = retorno
    End Function

    ''' <summary>
    ''' Gives the eSocial_CampoItem ID for a code and field name, querying glbDatabase rather than
    ''' the company database. A missing row or a failed query gives 0.
    ''' </summary>
    Private Function retornaCampoItem_ID(cdItem As String, dsCampo As String) As Integer

        Dim sql As String = "SELECT cmpItem.ID FROM eSocial_CampoItem cmpItem "
        sql = sql & "INNER JOIN eSocial_Campo cmp ON cmp.ID = cmpItem.ID_CAMPO "
        sql = sql & "WHERE CD_ITEM = '" & cdItem & "' AND NM_CAMPO = '" & dsCampo & "'"

        retornaCampoItem_ID = 0

        Dim rs As DAORecordset
        If Not modSUSQL.supCreateRecordset(sql, 0, glbDatabase, glbDataBaseODBC, 2, glbPlataforma, rs) Then
            retornaCampoItem_ID = 0
            Exit Function
        End If

        If Not rs.EOF Then
            retornaCampoItem_ID = rs("ID").Value
        End If

    End Function


    'Quando a verba é alterada, uma tabela com os campos locais b o dados já tratados é gerada
    Public Function buscaCamposRubricaseSocial(ByVal parVerba As Short)

        ' Builds a late-bound Scripting.Dictionary with the item code, tpRubr and five incidence
        ' codes, each followed by its eSocial_CampoItem ID under an "ID"-prefixed key. Every entry
        ' holds a value. On an exception the message box is shown and the return value stays
        ' unset, so callers receive Nothing.
        Dim oDic As Object = Nothing
        Try

            oDic = VB6Methods.CreateObject6("Scripting.Dictionary", "")

            With oDic

                .Add("codVerba", parVerba)

                .Add("tpRubr", retornaTipoRubrica(parVerba))
                ' The tpRubr number goes in unpadded (1 becomes "1"), unlike the incidence codes
                ' below, which are formatted first.
                .Add("IDtpRubr", retornaCampoItem_ID(.item("tpRubr"), "tpRubr"))
                'cdIncidencias

                'codIncCP
                .Add("codIncCP", VB6Methods.Format6(IncidenciaTributariaINSS(parVerba), "0#", 0, 0))
                .Add("IDcodIncCP", retornaCampoItem_ID(.item("codIncCP"), "codIncCP"))

                'codIncIRRF
                .Add("codIncIRRF", VB6Methods.Format6(IncidenciaTributariaIRRF(parVerba), "0#", 0, 0))
                .Add("IDcodIncIRRF", retornaCampoItem_ID(.item("codIncIRRF"), "codIncIRRF"))

                'codIncFGTS
                .Add("codIncFGTS", VB6Methods.Format6(IncidenciaTributariaFGTS(parVerba), "0#", 0, 0))
                .Add("IDcodIncFGTS", retornaCampoItem_ID(.item("codIncFGTS"), "codIncFGTS"))

                'codIncSIND
                .Add("codIncSIND", VB6Methods.Format6(IncidenciaTributariaSindical(parVerba), "0#", 0, 0))
                .Add("IDcodIncSIND", retornaCampoItem_ID(.item("codIncSIND"), "codIncSIND"))

                'codIncCPRP
                .Add("codIncCPRP", VB6Methods.Format6(IncidenciaTributariaRPPS(parVerba), "0#", 0, 0))
                .Add("IDcodIncCPRP", retornaCampoItem_ID(.item("codIncCPRP"), "codIncCPRP"))

            End With

            buscaCamposRubricaseSocial = oDic

        Catch ex As Exception
            Call supSMsgBox(supRetornaErroTraduzido(Err, True), 10)
        End Try


    End Function

End Class
