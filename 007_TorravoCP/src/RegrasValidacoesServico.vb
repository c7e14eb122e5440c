' Registers a validation rule together with its per-month period rows. CadastraRegra writes the
' rule's general record through RegrasValidacoesDAO. It then replaces every period row stored
' under the rule's database ID, using either a caller-supplied container or the default
' sixteen-row layout built by subDadosPeriodo. CadastraRegraMensal builds that default layout,
' switches on the months up to a given one, and passes it to CadastraRegra. Each method stops and
' returns False at the first failed DAO call.
Option Strict On

Imports VBLibrary
Imports SULibrary
Imports SULibrary.clsContainer

Public Class RegrasValidacoesServico

    ''' <summary>
    ''' Fills parPeriodo by reference. A supplied screen container is used as is, with no check of
    ''' its fields, so it must carry the idMes, idUtiliza and idImpeditivo fields that CadastraRegra
    ''' reads. Otherwise a fresh container gets sixteen rows with idMes 1 to 16, each unused and
    ''' with idImpeditivo 0.
    ''' </summary>
    Public Sub subDadosPeriodo(ByRef parPeriodo As clsContainer, Optional parDadosPeriodoTela As clsContainer = Nothing)

        Dim vriMes As Short

        If parDadosPeriodoTela IsNot Nothing Then
            parPeriodo = parDadosPeriodoTela
            Exit Sub
        End If

        parPeriodo = New clsContainer

        With parPeriodo
            Call .AddField("idMes", enuContainerDataType.CTN_AddLong)
            Call .AddField("idUtiliza", enuContainerDataType.CTN_AddBoolean)
            Call .AddField("idImpeditivo", enuContainerDataType.CTN_AddLong)

            For vriMes = 1 To 16

                Call .Insert
                Call .FieldByName("idMes").SetValue(vriMes)
                Call .FieldByName("idUtiliza").SetValue(False)
                Call .FieldByName("idImpeditivo").SetValue(0)

            Next vriMes

        End With

    End Sub

    Public Function CadastraRegraMensal(parIdRegra As String, pardsRegra As String, parDtVigencia As Date, parIdDet As Short, _
                                        parDsDocumentacao As String, parCdCodigo As Short, paridSituacao As Short, _
                                        parTipoRegistro As enuTipoRegistro, parMensagemCritica As String, _
                                        parIdMes As Short, parIdImpeditivo As Integer) As Boolean

        Dim vrMensal As clsContainer = Nothing

        Call subDadosPeriodo(vrMensal)

        vrMensal.MoveFirst()
        While Not vrMensal.EOF
            ' Marks every month up to and including parIdMes. For parIdMes = 3, rows 1, 2 and 3
            ' get idUtiliza True and idImpeditivo = parIdImpeditivo, while rows 4 to 16 keep False
            ' and 0; parIdMes = 0 leaves every row off.
            If vrMensal.FieldByName("idMes").AsInteger <= parIdMes Then
                vrMensal.FieldByName("idUtiliza").SetValue(True)
                vrMensal.FieldByName("idImpeditivo").SetValue(parIdImpeditivo)
            End If
            vrMensal.MoveNext()
        End While

        Return Me.CadastraRegra(parIdRegra, pardsRegra, parDtVigencia, parIdDet, _
            parDsDocumentacao, parCdCodigo, paridSituacao, parTipoRegistro, parMensagemCritica, vrMensal)

    End Function


    ''' <summary>
    ''' Cadastra uma regra
    ''' </summary>
    Public Function CadastraRegra(parIdRegra As String, pardsRegra As String, parDtVigencia As Date, parIdDet As Short, _
                                  parDsDocumentacao As String, parCdCodigo As Short, paridSituacao As Short, _
                                  parTipoRegistro As enuTipoRegistro, parMensagemCritica As String, _
                                  Optional parDadosPeriodo As clsContainer = Nothing) As Boolean

        Dim vrRegrasValidacoes As clsContainer
        Dim vrDadosPeriodos As clsContainer
        Dim vrRegrasValidacoesDAO As RegrasValidacoesDAO
        Dim vrSQL As String
        Dim viIDRegra As Integer

        vrRegrasValidacoes = New clsContainer
        vrRegrasValidacoesDAO = New RegrasValidacoesDAO

        vrSQL = ""
        viIDRegra = vrRegrasValidacoesDAO.ObterIDRegra(parIdRegra, parDtVigencia)

        ' Loads the stored record for this rule code and validity date into the container. An
        ' empty result means the rule is new, so a blank row is inserted and the same save call
        ' serves as insert or update.
        If Not vrRegrasValidacoesDAO.ObterValoresRegra(viIDRegra, vrRegrasValidacoes) Then Return False

        If vrRegrasValidacoes.Count = 0 Then vrRegrasValidacoes.Insert()
        With vrRegrasValidacoes
            .FieldByName("idRegra").SetValue(parIdRegra)
            .FieldByName("dtVigencia").SetValue(parDtVigencia)
            .FieldByName("dtAuditoria").SetValue(fugRetornaDataCorrente)
            .FieldByName("dsRegra").SetValue(pardsRegra)
            .FieldByName("idSituacao").SetValue(paridSituacao)
            .FieldByName("idDet").SetValue(parIdDet)
            .FieldByName("dsDocumentacao").SetValue(parDsDocumentacao)
            .FieldByName("cdCodigo").SetValue(parCdCodigo)
            .FieldByName("TipoRegistro").SetValue(parTipoRegistro)
            .FieldByName("MensagemCritica").SetValue(parMensagemCritica)
            .FieldByName("dsHash").SetValue("")
        End With

        ' Salva as informações gerais da regra
        If Not vrRegrasValidacoesDAO.GravaRegra(vrRegrasValidacoes) Then Return False

        ' Reads back the ID held in the container after the save, because period rows are linked
        ' by this numeric ID rather than by the rule code.
        viIDRegra = vrRegrasValidacoes.FieldByName("ID").AsInteger

        call subDadosPeriodo(vrDadosPeriodos, parDadosPeriodo )

        ' Existing periods are deleted before rewriting, so the stored set reflects only the
        ' container passed in. If a later save fails, the rule and the periods written so far
        ' remain, since this method reverts nothing.
        If Not vrRegrasValidacoesDAO.ExcluiRegraPeriodos(viIDRegra) Then Return False

        vrRegrasValidacoes = Nothing
        ' The condition is never true, so no rows return and only the column layout of the period
        ' table is loaded to build records against.
        vrSQL = "SELECT * FROM PPARegrasValidacoesPeriodos"
        vrSQL += " WHERE 1 = 2"
        VB6SpecialMethods.AutoNew6(vrRegrasValidacoes)
        If Not vrRegrasValidacoes.LoadFieldsFromSQL(vrSQL, glbDataBasePAODBC, 0) Then Return False

        With vrDadosPeriodos
            .MoveFirst()
            While Not .EOF

                ' Each period is saved on its own: the container is emptied and given one new row
                ' per month, and idUtiliza is stored as 1 or 0.
                vrRegrasValidacoes.DeleteAll()
                vrRegrasValidacoes.Insert
                With vrRegrasValidacoes
                    .FieldByName("idRegra").SetValue(parIdRegra)
                    .FieldByName("dtVigencia").SetValue(parDtVigencia)
                    .FieldByName("cdCodigo").SetValue(parCdCodigo)
                    .FieldByName("idMes").SetValue(vrDadosPeriodos.FieldByName("idMes").AsInteger)
                    .FieldByName("idImpeditivo").SetValue(vrDadosPeriodos.FieldByName("idImpeditivo").AsInteger)
                    .FieldByName("ID_PPAREGRASVALIDACOES").SetValue(viIDRegra)
                    .FieldByName("idUtiliza").SetValue(IIf(vrDadosPeriodos.FieldByName("idUtiliza").AsBoolean, 1, 0))
                End With

                If Not vrRegrasValidacoesDAO.GravaRegraPeriodos(vrRegrasValidacoes) Then Return False

                .MoveNext()
            End While
        End With

        CadastraRegra = True

    End Function

End Class
