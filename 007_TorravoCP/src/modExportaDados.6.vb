' Copies one imported revenue or expense nature record, plus its dated occurrence, from
' clsContainerDB containers into the shared glfNatureza*BD buffers and their OcorrenciaObjBD
' objects. Each loader runs the same sequence: it resolves the ID by code (taking a new one from
' the caller's counter when none is found), fills the parent and level fields, and copies the
' occurrence fields. It then compares the import with the latest stored occurrence on or before
' the imported date to settle idTipo and the validation flag. The mask helper pads an edited code
' so that it fits the current mask.
Imports SULibrary
Imports VBLibrary

Partial Public Module modExportaDados

    'PPAReceita

    'PPADespesa

    Private Function funCarregaRegistroNaturezaReceita(ByRef parIDNaturezaReceita As Integer, cNaturezaReceita As clsContainerDB, cNaturezaReceitaOcorrencia As clsContainerDB,
                                                       ByRef parUltimoID As Integer, ByRef parValidaDadosNatureza As Boolean) As Boolean

        Dim vIDNivel As Integer
        Dim varSnapshot As DAORecordset

        'Verifica se existe
        glbSQL = "SELECT idNaturezaReceita FROM PPANaturezaReceita WHERE cdNaturezaReceita = '" & Replace(cNaturezaReceita.Item("cdNaturezaReceita").AsString, "'", "''") & "'"

        ' The condition holds when the call returns True, because Not True compares equal to 0.
        ' The rows are then read from the shared glbSnapShot.
        If (Not supCreateRecordset(glbSQL,
                                   0,
                                   glbDataBasePA,
                                   glbDataBasePAODBC,
                                   TipoRecordset.Snapshot,
                                   glbPlataforma)) = 0 Then

            If Not glbSnapShot.EOF Then
                parIDNaturezaReceita = glbSnapShot("idNaturezaReceita").Value
            Else
                ' An unknown code takes the next counter value. For example, a parUltimoID of 41
                ' becomes 42, and 42 is used as the ID, so later new codes in the same run get 43,
                ' 44 and so on.
                parUltimoID = parUltimoID + 1
                parIDNaturezaReceita = parUltimoID
            End If
            glbSnapShot.Close()

            'Carrega dados
            glfNaturezaReceitaBD.Dados.FieldByName("idNaturezaReceita").AsInteger = parIDNaturezaReceita
            glfNaturezaReceitaBD.Dados.FieldByName("cdNaturezaReceita").AsString = cNaturezaReceita.Item("cdNaturezaReceita").AsString

            ' The vigência arrives as text and is converted to an integer on assignment.
            glfNaturezaReceitaBD.Dados.FieldByName("idNaturezaReceitaVigencia").AsInteger = cNaturezaReceita.Item("idNaturezaReceitaVigencia").AsString

            'Pai
            vIDNivel = fugRetornaNivelMascaraReceita(glfNaturezaReceitaBD.Dados.FieldByName("cdNaturezaReceita").AsString, glbMascaraReceita)
            ' Level 1 codes have no parent and store 0. Deeper codes look up their parent within
            ' the same vigência.
            If vIDNivel > 1 Then
                glfNaturezaReceitaBD.Dados.FieldByName("idNaturezaReceitaPai").AsInteger = fugRetornaCodigoPaiNaturezaReceita(vIDNivel, glbMascaraReceita, cNaturezaReceita.Item("idNaturezaReceitaVigencia").AsString, glfNaturezaReceitaBD.Dados.FieldByName("cdNaturezaReceita").AsString)
            Else
                glfNaturezaReceitaBD.Dados.FieldByName("idNaturezaReceitaPai").AsInteger = 0
            End If

            ' CInt throws if the vigência text is not numeric. The vigência row is loaded before
            ' its level list is searched by nrNivel, which uses the same level number computed
            ' above.
            glfVigenciaBD.CarregaRegistro("idNaturezaReceitaVigencia = " & CInt(cNaturezaReceita.Item("idNaturezaReceitaVigencia").AsString), True, False)
            If glfVigenciaNaturezaReceitaNegocio.BDNatReceitaNiveis.Dados.Locate("nrNivel",
                                                                                 fugRetornaNivelMascaraReceita(glfNaturezaReceitaBD.Dados.FieldByName("cdNaturezaReceita").AsString, glbMascaraReceita)) Then
                glfNaturezaReceitaBD.Dados.FieldByName("idNaturezaReceitaNivel").AsInteger = glfVigenciaNaturezaReceitaNegocio.BDNatReceitaNiveis.Dados.FieldByName("idNaturezaReceitaNivel").AsInteger
            Else
                ' -1 marks a level number that has no matching entry in the vigência's level list.
                glfNaturezaReceitaBD.Dados.FieldByName("idNaturezaReceitaNivel").AsInteger = -1
            End If

            'Carrega Ocorrencia
            glfNaturezaReceitaNegocio.OcorrenciaObjBD.Dados.FieldByName("idNaturezaReceita").AsInteger = parIDNaturezaReceita
            glfNaturezaReceitaNegocio.OcorrenciaObjBD.Dados.FieldByName("dsNaturezaReceita").AsString = cNaturezaReceitaOcorrencia.Item("dsNaturezaReceita").AsString
            ' RTrim drops the trailing padding from the imported text fields.
            glfNaturezaReceitaNegocio.OcorrenciaObjBD.Dados.FieldByName("dsDetalhadaNaturezaReceita").AsString = RTrim(cNaturezaReceitaOcorrencia.Item("dsDetalhadaNaturezaReceita").AsString)


            ' When a user has edited the legislation text for this ID, the stored text is kept
            ' rather than overwritten by the import.
            If fugLegislacaoAlteradaPorUsuario(parIDNaturezaReceita) = False Then
                glfNaturezaReceitaNegocio.OcorrenciaObjBD.Dados.FieldByName("dsLegislacaoReceita").AsString = RTrim(cNaturezaReceitaOcorrencia.Item("dsLegislacaoReceita").AsString)
            Else
                glfNaturezaReceitaNegocio.OcorrenciaObjBD.Dados.FieldByName("dsLegislacaoReceita").AsString = RTrim(fugRetornaUltimaLegislacaoReceita(parIDNaturezaReceita))
            End If
            ' Calls the same check a second time and records it as 1 or 0.
            glfNaturezaReceitaNegocio.OcorrenciaObjBD.Dados.FieldByName("idAlteradoPorUsuario").AsInteger = If(fugLegislacaoAlteradaPorUsuario(parIDNaturezaReceita) = True, 1, 0)

            glfNaturezaReceitaNegocio.OcorrenciaObjBD.Dados.FieldByName("idSituacao").AsInteger = cNaturezaReceitaOcorrencia.Item("idSituacao").AsInteger
            glfNaturezaReceitaNegocio.OcorrenciaObjBD.Dados.FieldByName("dtAlteracao").AsDate = cNaturezaReceitaOcorrencia.Item("dtAlteracao").AsDate
            glfNaturezaReceitaNegocio.OcorrenciaObjBD.Dados.FieldByName("idOrigemNatureza").AsInteger = cNaturezaReceitaOcorrencia.Item("idOrigemNatureza").AsInteger
            glfNaturezaReceitaNegocio.OcorrenciaObjBD.Dados.FieldByName("cdCategoriaRelacionada").AsString = cNaturezaReceitaOcorrencia.Item("cdCategoriaRelacionada").AsString

            ' Only for RS is a separate idTipoTC read. Every other state copies idTipo into
            ' idTipoTC.
            If glbUFPrefeitura = "RS" Then
                glfNaturezaReceitaNegocio.OcorrenciaObjBD.Dados.FieldByName("idTipoTC").AsInteger = cNaturezaReceitaOcorrencia.Item("idTipoTC").AsInteger
            Else
                glfNaturezaReceitaNegocio.OcorrenciaObjBD.Dados.FieldByName("idTipoTC").AsInteger = cNaturezaReceitaOcorrencia.Item("idTipo").AsInteger
            End If

            ' Defaults to True, so an ID with no occurrence dated on or before the import date
            ' counts as changed.
            parValidaDadosNatureza = True

            ' The subquery picks the stored occurrence with the latest dtAlteracao that is not
            ' later than the imported one. For example, if rows exist for January and March and
            ' the import is dated February, the January row is used.
            If supConsultaSQL("" &
                              "SELECT N.idSituacao " &
                              "       ,N.idTipo " &
                              "       ,N.idNaturezaReceitaOcorrencia " &
                              "       ,N.dtAlteracao " &
                              "  FROM PPANaturezaReceitaOcorrencia N " &
                              " WHERE N.idNaturezaReceita = " & parIDNaturezaReceita &
                              "   AND N.dtAlteracao = (SELECT MAX(X.dtAlteracao) " &
                              "                          FROM PPANaturezaReceitaOcorrencia X " &
                              "                         WHERE X.idNaturezaReceita = N.idNaturezaReceita " &
                              "                           AND X.dtAlteracao <= " & cNaturezaReceitaOcorrencia.Item("dtAlteracao").SQLDate & ")",
                              0,
                              glbDataBasePAODBC,
                              varSnapshot) Then

                ' Cleared on each call so that an ID left over from a previous record cannot carry
                ' over.
                glfNaturezaReceitaNegocio.OcorrenciaObjBD.Dados.FieldByName("idNaturezaReceitaOcorrencia").AsInteger = 0

                If Not varSnapshot.EOF Then
                    ' Becomes False only when both idTipo and idSituacao equal the stored
                    ' occurrence. For example, an import of 2/1 against a stored 2/1 gives False,
                    ' and 2/1 against 2/3 gives True.
                    parValidaDadosNatureza = (cNaturezaReceitaOcorrencia.Item("idTipo").AsInteger <> varSnapshot("idTipo").Value Or
                                         cNaturezaReceitaOcorrencia.Item("idSituacao").AsInteger <> varSnapshot("idSituacao").Value)

                    ' Starts from the stored type. The block below decides whether the imported
                    ' type replaces it.
                    glfNaturezaReceitaNegocio.OcorrenciaObjBD.Dados.FieldByName("idTipo").AsInteger = varSnapshot("idTipo").Value

                    ' The existing occurrence ID is taken only for an exact date match. Otherwise
                    ' the field stays 0.
                    If cNaturezaReceitaOcorrencia.Item("dtAlteracao").AsDate = varSnapshot("dtAlteracao").Value Then
                        glfNaturezaReceitaNegocio.OcorrenciaObjBD.Dados.FieldByName("idNaturezaReceitaOcorrencia").AsInteger = varSnapshot("idNaturezaReceitaOcorrencia").Value
                    End If
                End If

                ' The imported type wins when it is 1, or when the buffer holds no type. When
                ' there is no prior occurrence, whatever the field already held decides this test.
                If cNaturezaReceitaOcorrencia.Item("idTipo").AsString = 1 Or
               glfNaturezaReceitaNegocio.OcorrenciaObjBD.Dados.FieldByName("idTipo").AsString = "" Then

                    glfNaturezaReceitaNegocio.OcorrenciaObjBD.Dados.FieldByName("idTipo").AsInteger = cNaturezaReceitaOcorrencia.Item("idTipo").AsInteger

                ElseIf glfNaturezaReceitaNegocio.OcorrenciaObjBD.Dados.FieldByName("idTipo").AsString = 1 Then
                    ' A stored type 1 is replaced by a different imported type only when the
                    ' nature has no child natures. For example, stored 1, imported 2 and existing
                    ' children keeps 1.
                    If Not fugExisteNaturezaReceitaFilha(glfNaturezaReceitaNegocio.OcorrenciaObjBD.Dados.FieldByName("idNaturezaReceita").AsInteger) Then
                        glfNaturezaReceitaNegocio.OcorrenciaObjBD.Dados.FieldByName("idTipo").AsInteger = cNaturezaReceitaOcorrencia.Item("idTipo").AsInteger
                    End If
                End If

                ' The occurrence recordset is closed only on the success path of supConsultaSQL.
                varSnapshot.Close()

                funCarregaRegistroNaturezaReceita = True
            End If

        End If

    End Function

    ''' <summary>
    ''' Mirrors the revenue loader step by step, with the same counter, parent, level, occurrence
    ''' and idTipo rules and the same True/False result. There are three differences: the existence
    ''' check also filters by vigência, the legislation text is always taken from the import, and no
    ''' user-edited flag is written.
    ''' </summary>
    Private Function funCarregaRegistroNaturezaDespesa(ByRef parIDNaturezaDespesa As Integer, cNaturezaDespesa As clsContainerDB, cNaturezaDespesaOcorrencia As clsContainerDB,
                                                           ByRef parUltimoID As Integer, ByRef parValidaDadosNatureza As Boolean) As Boolean

        Dim vIDNivel As Integer
        Dim varSnapshot As DAORecordset

        'Verifica se existe
        glbSQL = "SELECT idNaturezaDespesa FROM PPANaturezaDespesa WHERE cdNaturezaDespesa = '" & Replace(cNaturezaDespesa.Item("cdNaturezaDespesa").AsString, "'", "''") & "'"
        ' Unlike revenue, the vigência is part of the match, so a code that exists only under
        ' another vigência receives a new ID from parUltimoID.
        glbSQL = glbSQL & " AND idNaturezaDespesaVigencia = " & cNaturezaDespesa.Item("idNaturezaDespesaVigencia").AsInteger
        If (Not supCreateRecordset(glbSQL,
                                   0,
                                   glbDataBasePA,
                                   glbDataBasePAODBC,
                                   TipoRecordset.Snapshot,
                                   glbPlataforma)) = 0 Then

            If Not glbSnapShot.EOF Then
                parIDNaturezaDespesa = glbSnapShot("idNaturezaDespesa").Value
            Else
                parUltimoID = parUltimoID + 1
                parIDNaturezaDespesa = parUltimoID
            End If
            glbSnapShot.Close()

            'Carrega dados
            glfNaturezaDespesaBD.Dados.FieldByName("idNaturezaDespesa").AsInteger = parIDNaturezaDespesa
            glfNaturezaDespesaBD.Dados.FieldByName("cdNaturezaDespesa").AsString = cNaturezaDespesa.Item("cdNaturezaDespesa").AsString
            ' The vigência arrives as text and is converted to an integer on assignment.
            glfNaturezaDespesaBD.Dados.FieldByName("idNaturezaDespesaVigencia").AsInteger = cNaturezaDespesa.Item("idNaturezaDespesaVigencia").AsString

            'Pai
            vIDNivel = fugRetornaNivelMascaraDespesa(glfNaturezaDespesaBD.Dados.FieldByName("cdNaturezaDespesa").AsString, glbMascaraDespesa)
            ' As in the revenue loader, level 1 stores parent 0, and deeper levels resolve their
            ' parent within the same vigência.
            If vIDNivel > 1 Then
                glfNaturezaDespesaBD.Dados.FieldByName("idNaturezaDespesaPai").AsInteger = fugRetornaCodigoPaiNaturezaDespesa(vIDNivel, glbMascaraDespesa, cNaturezaDespesa.Item("idNaturezaDespesaVigencia").AsString, glfNaturezaDespesaBD.Dados.FieldByName("cdNaturezaDespesa").AsString)
            Else
                glfNaturezaDespesaBD.Dados.FieldByName("idNaturezaDespesaPai").AsInteger = 0
            End If

            ' CInt throws on non-numeric text. The level lookup below uses the level number
            ' recomputed from the code just stored.
            glfVigenciaBD.CarregaRegistro("idNaturezaDespesaVigencia = " & CInt(cNaturezaDespesa.Item("idNaturezaDespesaVigencia").AsString), True, False)
            If glfVigenciaNaturezaDespesaNegocio.BDNatDespesaNiveis.Dados.Locate("nrNivel", fugRetornaNivelMascaraDespesa(glfNaturezaDespesaBD.Dados.FieldByName("cdNaturezaDespesa").AsString, glbMascaraDespesa)) Then
                glfNaturezaDespesaBD.Dados.FieldByName("idNaturezaDespesaNivel").AsInteger = glfVigenciaNaturezaDespesaNegocio.BDNatDespesaNiveis.Dados.FieldByName("idNaturezaDespesaNivel").AsInteger
            Else
                ' -1 marks a level missing from the vigência's level list.
                glfNaturezaDespesaBD.Dados.FieldByName("idNaturezaDespesaNivel").AsInteger = -1
            End If

            'Carrega Ocorrencia
            glfNaturezaDespesaNegocio.OcorrenciaObjBD.Dados.FieldByName("idNaturezaDespesa").AsInteger = parIDNaturezaDespesa
            glfNaturezaDespesaNegocio.OcorrenciaObjBD.Dados.FieldByName("dsNaturezaDespesa").AsString = cNaturezaDespesaOcorrencia.Item("dsNaturezaDespesa").AsString
            glfNaturezaDespesaNegocio.OcorrenciaObjBD.Dados.FieldByName("dsDetalhadaNaturezaDespesa").AsString = RTrim(cNaturezaDespesaOcorrencia.Item("dsDetalhadaNaturezaDespesa").AsString)
            ' The imported legislation text always overwrites the buffer here, with no check for
            ' user edits.
            glfNaturezaDespesaNegocio.OcorrenciaObjBD.Dados.FieldByName("dsLegislacaoDespesa").AsString = RTrim(cNaturezaDespesaOcorrencia.Item("dsLegislacaoDespesa").AsString)
            glfNaturezaDespesaNegocio.OcorrenciaObjBD.Dados.FieldByName("dtAlteracao").AsDate = cNaturezaDespesaOcorrencia.Item("dtAlteracao").AsDate
            glfNaturezaDespesaNegocio.OcorrenciaObjBD.Dados.FieldByName("idOrigemNatureza").AsInteger = cNaturezaDespesaOcorrencia.Item("idOrigemNatureza").AsInteger
            glfNaturezaDespesaNegocio.OcorrenciaObjBD.Dados.FieldByName("idSituacao").AsInteger = cNaturezaDespesaOcorrencia.Item("idSituacao").AsInteger

            ' RS reads idTipoTC from the import. Other states reuse idTipo.
            If glbUFPrefeitura = "RS" Then
                glfNaturezaDespesaNegocio.OcorrenciaObjBD.Dados.FieldByName("idTipoTC").AsInteger = cNaturezaDespesaOcorrencia.Item("idTipoTC").AsInteger
            Else
                glfNaturezaDespesaNegocio.OcorrenciaObjBD.Dados.FieldByName("idTipoTC").AsInteger = cNaturezaDespesaOcorrencia.Item("idTipo").AsInteger
            End If

            ' Stays True unless an earlier stored occurrence matches on both idTipo and
            ' idSituacao.
            parValidaDadosNatureza = True

            ' Uses the latest stored occurrence dated on or before the imported dtAlteracao, the
            ' same rule as the revenue query.
            If supConsultaSQL("" &
                              "SELECT N.idSituacao " &
                              "       ,N.idTipo " &
                              "       ,N.idNaturezaDespesaOcorrencia " &
                              "       ,N.dtAlteracao " &
                              "  FROM PPANaturezaDespesaOcorrencia N " &
                              " WHERE N.idNaturezaDespesa = " & parIDNaturezaDespesa &
                              "   AND N.dtAlteracao = (SELECT MAX(X.dtAlteracao) " &
                              "                          FROM PPANaturezaDespesaOcorrencia X " &
                              "                         WHERE X.idNaturezaDespesa = N.idNaturezaDespesa " &
                              "                           AND X.dtAlteracao <= " & cNaturezaDespesaOcorrencia.Item("dtAlteracao").SQLDate & ")",
                              0,
                              glbDataBasePAODBC,
                              varSnapshot) Then

                ' Reset per call, and set below only for an occurrence on the same date.
                glfNaturezaDespesaNegocio.OcorrenciaObjBD.Dados.FieldByName("idNaturezaDespesaOcorrencia").AsInteger = 0

                If Not varSnapshot.EOF Then
                    ' False only when both type and situation are unchanged from that occurrence.
                    parValidaDadosNatureza = (cNaturezaDespesaOcorrencia.Item("idTipo").AsInteger <> varSnapshot("idTipo").Value Or
                                              cNaturezaDespesaOcorrencia.Item("idSituacao").AsInteger <> varSnapshot("idSituacao").Value)

                    ' The stored type is the starting point before the override rules below.
                    glfNaturezaDespesaNegocio.OcorrenciaObjBD.Dados.FieldByName("idTipo").AsInteger = varSnapshot("idTipo").Value

                    If cNaturezaDespesaOcorrencia.Item("dtAlteracao").AsDate = varSnapshot("dtAlteracao").Value Then
                        glfNaturezaDespesaNegocio.OcorrenciaObjBD.Dados.FieldByName("idNaturezaDespesaOcorrencia").AsInteger = varSnapshot("idNaturezaDespesaOcorrencia").Value
                    End If
                End If

                ' Imported type 1, or a blank buffer type, always takes the imported value.
                If cNaturezaDespesaOcorrencia.Item("idTipo").AsString = 1 Or
                   glfNaturezaDespesaNegocio.OcorrenciaObjBD.Dados.FieldByName("idTipo").AsString = "" Then

                    glfNaturezaDespesaNegocio.OcorrenciaObjBD.Dados.FieldByName("idTipo").AsInteger = cNaturezaDespesaOcorrencia.Item("idTipo").AsInteger

                ElseIf glfNaturezaDespesaNegocio.OcorrenciaObjBD.Dados.FieldByName("idTipo").AsString = 1 Then
                    ' A stored type 1 changes only when the nature has no child natures. If it has
                    ' children, it stays 1.
                    If Not FugExisteNaturezaDespesaFilha(glfNaturezaDespesaNegocio.OcorrenciaObjBD.Dados.FieldByName("idNaturezaDespesa").AsInteger) Then
                        glfNaturezaDespesaNegocio.OcorrenciaObjBD.Dados.FieldByName("idTipo").AsInteger = cNaturezaDespesaOcorrencia.Item("idTipo").AsInteger
                    End If
                End If

                ' Closed only when the occurrence query succeeded.
                varSnapshot.Close()

                funCarregaRegistroNaturezaDespesa = True
            End If

        End If

    End Function

    ''' <summary>
    ''' Strips the mask from parMascara, appends one "0" for each character that parMascaraAtual has
    ''' beyond parMascaraArquivo, and then re-applies parMascaraAtual. For example, a current mask
    ''' of 10 characters and a file mask of 8 add two zeros before editing. Equal lengths add none.
    ''' </summary>
    Public Sub subRetornaMascaraCorrigida(ByRef parMascara As String, parMascaraAtual As String, parMascaraArquivo As String)
        Dim vRetorno As Integer
        parMascara = supTiraMascara(parMascara, vRetorno)
        parMascara = parMascara & String6(Len6(parMascaraAtual) - Len6(parMascaraArquivo), "0")
        parMascara = supEditaMascara(parMascara, parMascaraAtual)
    End Sub

End Module
