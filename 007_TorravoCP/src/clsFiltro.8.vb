' Keeps a list of filter records in glfRegistrosFiltro and mirrors it in the grid glfGridSelecao,
' where each record pairs a field definition from glfCampos with a content and a description.
' Records are added from code by InsereFiltroManualmente or edited in the grid, where
' FiltroValidateCell, FiltroWillCellChange and FiltroKeyPress react to cell events. After each
' change the grid row count is set back to the collection count. Validating the content column
' normalises the typed value to the field's format and then runs a lookup to fill the description.
' The funConsulta methods share one contract: with parConsulta True they open a single-selection
' dialog, otherwise they check the typed code against the database, and they return code and
' description through ByRef parameters. The shared flags glfEstaNoValidateCell,
' glfestaNoClickButtonExt and glfEstaNoWill stop nested grid events from running the handlers
' again.
Option Strict Off
Option Explicit On


Imports GARMETIX.Financeira.CP.Dominio
Imports GARMETIX.Financeira.Dominio
Imports SULibrary
Imports VBLibrary

Partial Public Class clsFiltro
    Implements IDisposable

    ''' <summary>
    ''' Finds the glfCampos entry whose idCampo matches paridCampo and appends one new record that
    ''' copies that field's definition, content and description. It returns True on the first match.
    ''' When no field matches it returns False and adds nothing. It does not check for duplicates,
    ''' so two calls with the same field add two rows; ExisteFiltroInformado can be called first to
    ''' prevent that.
    ''' </summary>
    Public Function InsereFiltroManualmente(ByVal paridCampo As enuCamposDoFiltro, _
                                        ByVal parConteudo As String, _
                                        ByVal parDescricao As String, _
                                        Optional ByVal parInsercaoExterna As Boolean = True) As Boolean

        Dim locCampo As clsFiltroCampo
        ' The record is created once, before the loop, and is safe to reuse because the function
        ' returns on the first match, so at most one record is added per call.
        Dim locFiltroRegistro As New clsFiltroRegistro

        'Elimina o "." do conteúdo
        If (paridCampo = enuCamposDoFiltro.fltProjetoAtividade OrElse _
                    paridCampo = enuCamposDoFiltro.fltProjeto) Then
            ' Project and project-activity contents are stored without dots, so "01.002" is stored
            ' as "01002".
            parConteudo = parConteudo.Replace(".", "")
        End If

        For Each locCampo In glfCampos
            If paridCampo = locCampo.idCampo Then
                ' parInsercaoExterna goes into the field definition here; ExcluiFiltrosManuais
                ' later removes the records whose Campo.InsercaoExterna is set.
                locFiltroRegistro.Campo.criaCampo(locCampo.idCampo, locCampo.SgCampo, locCampo.nmCampo, locCampo.NmCampoFormatado, _
                                                    locCampo.dsCampo, locCampo.NmConsulta, locCampo.IdArgumento, _
                                                    locCampo.IdFimArgumento, locCampo.DsFormato, locCampo.FormataComZerosDireita, _
                                                    locCampo.RetiraNivelAnaliticoZerado, locCampo.PrefixoCampo, locCampo.IdInicioArgumento, _
                                                    parInsercaoExterna, locCampo.Tamanho)
                locFiltroRegistro.Conteudo = parConteudo
                locFiltroRegistro.Descricao = parDescricao
                ' campoFiltroServico is not one of criaCampo's arguments, so it is copied on its
                ' own. FiltroValidateCell uses it to choose FunObterDescricao over the named
                ' query.
                locFiltroRegistro.Campo.campoFiltroServico = locCampo.campoFiltroServico
                Call glfRegistrosFiltro.Add(locFiltroRegistro)
                ' The grid row count must follow the collection, because grid row indexes are used
                ' directly as collection indexes.
                glfGridSelecao.Rows = glfRegistrosFiltro.Count
                ' Only rows inserted with parInsercaoExterna False get the mask adjustment,
                ' applied to the new last position, which equals Count.
                If Not parInsercaoExterna Then Call AjustarMascaLinhasManuais(glfRegistrosFiltro.Count)
                Return True
            End If
        Next

        Return False

    End Function

    ''' <summary>
    ''' Removes every record whose Campo.InsercaoExterna is True and keeps the rest in their order,
    ''' then resizes the grid.
    ''' </summary>
    Public Sub ExcluiFiltrosManuais()
        Dim locItem As Short = 1
        Dim locRegistro As clsFiltroRegistro
        For Each locRegistro In glfRegistrosFiltro
            If locRegistro.Campo.InsercaoExterna Then
                glfRegistrosFiltro.Remove(locItem)
            Else
                ' locItem is the 1-based position of the current record. It only advances when a
                ' record is kept, because a removal shifts the next record into the same position.
                ' For records [external, typed, external], position 1 is removed, the typed record
                ' now at 1 is kept and locItem becomes 2, then the record at 2 is removed.
                locItem = locItem + 1
            End If
        Next
        glfGridSelecao.Rows = glfRegistrosFiltro.Count
    End Sub

    ''' <summary>
    ''' Returns True when some record has this field id and exactly this content, using an ordinal,
    ''' case-sensitive string comparison. Contents are stored in normalised form, such as project
    ''' codes without dots, so the caller must pass the content in that same form.
    ''' </summary>
    Public Function ExisteFiltroInformado(ByVal paridCampo As enuCamposDoFiltro, _
                                        ByVal parConteudo As String) As Boolean

        Dim locfFiltroRegistro As clsFiltroRegistro

        For Each locfFiltroRegistro In glfRegistrosFiltro
            If locfFiltroRegistro.Campo.idCampo = paridCampo Then
                If locfFiltroRegistro.Conteudo.Equals(parConteudo) Then
                    Return True
                End If
            End If
        Next

        Return False

    End Function

    ''' <summary>
    ''' Returns True when any record uses the field, whatever its content.
    ''' </summary>
    Public Function ExisteFiltroInformado(ByVal paridCampo As enuCamposDoFiltro) As Boolean

        For Each locFiltroRegistro As clsFiltroRegistro In glfRegistrosFiltro

            If locFiltroRegistro.Campo.idCampo = paridCampo Then
                Return True
            End If
        Next

        Return False

    End Function

    ''' <summary>
    ''' KeyAscii is not read. When the cursor is on column 2 of a data row whose field id is 0 or 1,
    ''' it is moved back to column 1. These are the same two ids for which FiltroValidateCell clears
    ''' the content.
    ''' </summary>
    Public Sub FiltroKeyPress(ByVal KeyAscii As Short)
        Dim locFiltroRegistro As clsFiltroRegistro


        If glfGridSelecao.RowIndex > 0 Then
            If glfGridSelecao.ColumnIndex = 2 Then
                locFiltroRegistro = glfRegistrosFiltro.Item(glfGridSelecao.RowIndex)
                If locFiltroRegistro.Campo.idCampo = 0 Or locFiltroRegistro.Campo.idCampo = 1 Then
                    glfGridSelecao.ColumnIndex = 1
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Validates one edited cell of row Row. Column 1 selects the field, which is looked up by its
    ''' description text. Column 2 holds the content, which is normalised, checked with a lookup,
    ''' and then either accepted or reported back through Cancel.
    ''' </summary>
    Public Sub FiltroValidateCell(ByVal Row As Integer, _
                                  ByVal Col As Short, _
                                  ByRef Value As String, _
                                  ByRef Cancel As Boolean)

        Dim locFiltroRegistro As clsFiltroRegistro
        Dim locFiltroCampo As clsFiltroCampo
        Dim locMaxScan As Short
        Dim locConteudoFormatado As String
        Dim locConteudo As String
        Dim locDescricao As String
        Dim locConsulta As Boolean

        ' Returns at once while a validation is already running or while the button-click flag is
        ' set, so validations never nest.
        If glfEstaNoValidateCell = True Then Exit Sub
        If glfestaNoClickButtonExt = True Then Exit Sub

        locFiltroRegistro = glfRegistrosFiltro.Item(Row)
        locFiltroCampo = locFiltroRegistro.Campo
        glbErroValidate = -1
        ' This flag must be cleared on every way out of the method; the early exit for ids 0 and 1
        ' clears it, and so does the end of the method.
        glfEstaNoValidateCell = True

        If Col = 1 Then
            ' An empty selection becomes two spaces, and that string is then used as the key into
            ' glfCampos.
            If (Value Is Nothing Or Value = "") Then
                Value = "  "
            End If
            ' Choosing a field other than the current one clears the old content and description,
            ' since they belonged to the previous field. Picking the same field again keeps them.
            If Not locFiltroCampo.dsCampo = Value Then
                locFiltroRegistro.Conteudo = ""
                locFiltroRegistro.Descricao = ""
            End If
            locFiltroRegistro.Campo = CType(glfCampos.Item(Value), clsFiltroCampo)
            ' For field id 1 the text shown in the cell is blanked.
            If locFiltroRegistro.Campo.idCampo = 1 Then
                Value = ""
            End If
            ' Column 2 is set back to plain text with no mask, so the previous field's mask is not
            ' applied to the new field's content.
            glfGridSelecao.ColumnDataType(2) = SUControls.SUGridColumnDataType.sugText
            glfGridSelecao.ColumnMask(2) = ""
            glfGridSelecao.Refresh(Row)
        End If
       
        locConteudoFormatado = ""
        locDescricao = ""

        If Col = 2 Then
            ' Interpreta o conteúdo do campo nos casos onde não é necessário executar a consulta

            If InStr(1, locFiltroRegistro.Campo.DsFormato, ".") > 0 Then
                ' Correção para somente a descrição do campo na dataview
                locConteudo = Replace(Value, ".", "") & VB6Methods.String6(VB6Methods.Len6(locFiltroRegistro.Campo.DsFormato), "0")
                ' For dotted formats the dots are removed, the value is padded with zeros and then
                ' cut to the format length without dots. With format "9.99.999" and value "1.2"
                ' the result is "12" plus zeros, cut to six characters, giving "120000".
                locConteudo = Left(locConteudo, VB6Methods.Len6(Replace(locFiltroRegistro.Campo.DsFormato, ".", "")))
                locFiltroRegistro.Conteudo = locConteudo
            Else
                ' Formats without dots store the raw value first and then reformat it with Format6
                ' when a format exists. For numeric fields, commas in the format are changed to
                ' dots before formatting.
                locFiltroRegistro.Conteudo = Value
                If Not locFiltroRegistro.Campo.DsFormato = "" Then
                    If locFiltroRegistro.Campo.TipoDadoCampo = enuTipoDadoCampo.Numerico Then
                        locFiltroRegistro.Conteudo = VB6Methods.Format6(Value, Replace(locFiltroRegistro.Campo.DsFormato, ",", "."), FirstDayOfWeek.System, FirstWeekOfYear.System)
                    Else
                        locFiltroRegistro.Conteudo = VB6Methods.Format6(Value, locFiltroRegistro.Campo.DsFormato, FirstDayOfWeek.System, FirstWeekOfYear.System)
                    End If
                End If
            End If
            ' Ajuste para a descrição
            locConteudoFormatado = locFiltroRegistro.ConteudoFormatado
            ' Both values are handed to the lookup below, and what they hold after the lookup
            ' decides what is stored.
            locDescricao = locFiltroRegistro.Descricao


            ' Ids 0 and 1 take no content, so the value is cleared and the method leaves without a
            ' lookup, resetting both flags itself.
            If locFiltroRegistro.Campo.idCampo = 0 Or locFiltroRegistro.Campo.idCampo = 1 Then
                Value = ""
                glfEstaNoValidateCell = False
                glfvoltaColuna = False
                Exit Sub
            End If

            'Este if tem que vir antes daquele que trata o funConsulta
            If locFiltroCampo.NmConsulta = "funNaoImplementada" Then
                ' A field whose query is "funNaoImplementada" is accepted without any lookup.
                locConsulta = True
            Else
                If locFiltroCampo.campoFiltroServico IsNot Nothing Then
                    ' Fields backed by a service get their description from FunObterDescricao; all
                    ' other fields run the query named in NmConsulta.
                    locConsulta = FunObterDescricao(locFiltroCampo.campoFiltroServico, locConteudoFormatado, locDescricao)
                Else
                    locConsulta = FunExecutarConsulta(locFiltroCampo.NmConsulta, False, locConteudoFormatado, locDescricao)
                End If
            End If

            If locConsulta Then

                ' On success, dotted formats repeat the pad-and-cut step on the content returned
                ' by the lookup.
                If InStr(1, locFiltroRegistro.Campo.DsFormato, ".") > 0 Then
                    ' Correção para somente a descrição do campo na dataview
                    locConteudoFormatado = Replace(locConteudoFormatado, ".", "") & VB6Methods.String6(VB6Methods.Len6(locFiltroRegistro.Campo.DsFormato), "0")
                    locConteudoFormatado = Left(locConteudoFormatado, VB6Methods.Len6(Replace(locFiltroRegistro.Campo.DsFormato, ".", "")))
                    locFiltroRegistro.Conteudo = locConteudoFormatado
                Else
                    ' For these field ids, an X inside the content spreads to its neighbours
                    ' within the same dot-separated segment. It spreads one character to the left
                    ' and all the way to the right. Tracing "1X23.45": the X at position 2 turns
                    ' positions 1 and 3 into X, the new X at 3 turns position 4 into X, and the
                    ' dot stops it, giving "XXXX.45". With "123X" only one character to the left
                    ' changes, giving "12XX".
                    If locFiltroCampo.idCampo = 9073 Or locFiltroCampo.idCampo = 9136 Or _
                       locFiltroCampo.idCampo = 9131 Or locFiltroCampo.idCampo = 9106 Or _
                       locFiltroCampo.idCampo = 9010 Or locFiltroCampo.idCampo = 9135 Or _
                       locFiltroCampo.idCampo = 9081 Or locFiltroCampo.idCampo = 9107 Or _
                       locFiltroCampo.idCampo = 9151 Or locFiltroCampo.idCampo = 9152 Then

                        'EXECUTA ESTE IF APENAS QUAND OFOR O CASO 'XX.XX.XX.XX.XX.XXX'

                        For locMaxScan = 1 To VB6Methods.Len6(locConteudoFormatado)
                            ' Varre o conteúdo procurando caracteres X consecutivos que poderiam resultar 
                            ' em uma interpretação errada do filtro
                            If Mid(locConteudoFormatado, locMaxScan, 1) = "X" Then
                                ' Position 1 has no left neighbour.
                                If locMaxScan > 1 Then
                                    If Not Mid(locConteudoFormatado, locMaxScan - 1, 1) = "X" And Not Mid(locConteudoFormatado, locMaxScan - 1, 1) = "." Then
                                        Mid(locConteudoFormatado, locMaxScan - 1, 1) = "X"
                                    End If
                                End If
                                If Not Mid(locConteudoFormatado, locMaxScan + 1, 1) = "X" And Not Mid(locConteudoFormatado, locMaxScan + 1, 1) = "." Then
                                    ' At the last position Mid returns an empty string, which
                                    ' passes the test above; this guard stops a write past the
                                    ' end.
                                    If locMaxScan < VB6Methods.Len6(locConteudoFormatado) Then
                                        Mid(locConteudoFormatado, locMaxScan + 1, 1) = "X"
                                    End If
                                End If
                            End If
                        Next
                        locFiltroRegistro.Conteudo = locConteudoFormatado

                    ElseIf (locFiltroCampo.idCampo = 9138 Or locFiltroCampo.idCampo = 9145 Or _
                        locFiltroCampo.idCampo = 9149 Or locFiltroCampo.idCampo = 9146 Or _
                        locFiltroCampo.idCampo = 9147 Or locFiltroCampo.idCampo = 9153) Then

                        ' These ids store the lookup's formatted content unchanged.
                        locFiltroRegistro.Conteudo = locConteudoFormatado
                    Else
                        ' All other fields store the typed value with its dots removed, which
                        ' replaces any Format6 result stored earlier.
                        locFiltroRegistro.Conteudo = Replace(Value, ".", "")
                    End If
                End If

                ' On success the description is kept, the edited column goes back to plain text,
                ' glfvoltaColuna is cleared and AlterouRegistro tells listeners that a record
                ' changed.
                locFiltroRegistro.Descricao = locDescricao
                glfGridSelecao.ColumnDataType(Col) = SUControls.SUGridColumnDataType.sugText
                glfGridSelecao.ColumnMask(Col) = ""
                glfvoltaColuna = False
                RaiseEvent AlterouRegistro()
            Else
                ' On failure the column's data type, mask and lookup button are put back from the
                ' field's format. glfvoltaColuna is set, and the description keeps whatever the
                ' lookup left in it.
                locFiltroRegistro.Descricao = locDescricao
                glfGridSelecao.ColumnDataType(2) = funDefineTipodeDado(locFiltroRegistro.Campo.DsFormato)
                glfGridSelecao.ColumnButton(2) = FunHabilitarBotaoConsulta(locFiltroRegistro)
                glfGridSelecao.ColumnMask(2) = locFiltroCampo.DsFormato
                glfGridSelecao.Refresh(Row)
                glfvoltaColuna = True
            End If

            ' Cancel reports a failed lookup back to the grid.
            Cancel = Not locConsulta
        End If

        glfEstaNoValidateCell = False

    End Sub
    ''' <summary>
    ''' Saves lin in glfParaValidarFiltro for later validation. Once a validation has run, and when
    ''' moving into column 2 of a data row, it sets that column to numeric with the field's mask.
    ''' glfEstaNoWill stops the column moves below from running this handler again.
    ''' </summary>
    Public Sub FiltroWillCellChange(ByVal lin As Integer, _
                                    ByVal Col As Short, _
                                    ByVal Proxima As Boolean, _
                                    ByVal Cancel As Boolean)
        'Se o grid não estiver selecionando a linha inteira e estiver na coluna
        'de descrição do filtro, então posiciona o foco no grid para coluna de consulta,
        'mas antes configura o grid para que não ocorra o evento willCellChange
        If Not glfEstaNoWill Then

            glfEstaNoWill = True
            'guarda a linha anterior para ser validada
            glfParaValidarFiltro = lin
            ' Only data rows count: lin must be above 0 and below the grid row count.
            If glfJaFezValidate And lin > 0 And lin < glfGridSelecao.Rows Then
                If Col = 2 Then
                    Dim locRegistro As clsFiltroRegistro

                    locRegistro = glfRegistrosFiltro.Item(lin)
                    glfGridSelecao.ColumnDataType(2) = SUControls.SUGridColumnDataType.sugNumber
                    glfGridSelecao.ColumnMask(2) = locRegistro.Campo.DsFormato
                    With glfGridSelecao
                        ' Moving the column left and then right ends back on column 2 after its
                        ' type and mask have changed.
                        .ColumnIndex -= 1
                        .ColumnIndex += 1
                    End With
                End If
            End If
            glfEstaNoWill = False
        End If
    End Sub

    ''' <summary>
    ''' Finds an economic category. The branch comes from locTipoCategoriaLOA: expense categories
    ''' use SQL built into glbSQL, and revenue categories use fugRetornadsCatNaturezaReceita. It
    ''' returns False when nothing is chosen or found, or when the recordset cannot be opened.
    ''' </summary>
    Public Function funConsultaCategoria(ByVal parConsulta As Boolean, _
                                  ByRef parCodigo As String, _
                                  ByRef parDescricao As String) As Boolean

        Dim locOrdenacao As String
        Dim locConsulta As clsConsulta
        Dim locAux As String
        Dim locConsultaNaturezaReceita As clsConsulta
        Dim locNivelNaturezaDespesa As Short


        locOrdenacao = " ORDER BY categoria"


        ' The code is padded with 22 zeros before any branch, so "3" becomes "3" followed by 22
        ' zeros. That padded value is returned unchanged when the dialog is cancelled or when a
        ' revenue category is found.
        parCodigo = parCodigo & "0000000000000000000000"

        locAux = ""

        If locTipoCategoriaLOA = enumTipoCategoriaEconomica.catdespesa Then
            ' In the LDO module the SQL is filtered by reference year; otherwise it uses the PPA
            ' primary key.
            If glbModuloLDO = True Then
                glbSQL = funMontaSqlConsultaCategoriaAnoReferencia(parCodigo, parConsulta, False, glfdtAnoReferencia) & locOrdenacao
            Else
                glbSQL = funMontaSqlConsultaCategoria(parCodigo, parConsulta, False, glfChavePrimariaPPA) & locOrdenacao
            End If
        Else
            Dim locNR As New clsNaturezaReceita
            locAux = fugRetornadsCatNaturezaReceita(parCodigo, "", False, 0)
        End If

        If parConsulta Then

            If locTipoCategoriaLOA = enumTipoCategoriaEconomica.catdespesa Then
                ' Nota: alguns cadastros requerem que a data de vigencia seja preenchida

                locConsulta = New clsConsulta

                locConsulta.Tipo = enuTipoConsulta.NaturezaDespesa
                ' The dialog's validity date is "01/01/" followed by the exercise year from
                ' glbExercicio.
                locConsulta.DataVigencia = "01/01/" & CStr(glbExercicio)
                locConsulta.SelecaoMultipla = False

                If locConsulta.Consultar Then
                    parCodigo = supTiraMascara(locConsulta.Registros.FieldByName("cdNaturezaDespesa").AsString, locNivelNaturezaDespesa)
                    parDescricao = locConsulta.Registros.FieldByName("dsNaturezaDespesa").AsString
                    ' The result is set through the function name; when Consultar returns False,
                    ' the function returns its default False.
                    funConsultaCategoria = True
                End If
                locConsulta = Nothing
            Else
                locConsultaNaturezaReceita = New clsConsulta
                locConsultaNaturezaReceita.Tipo = enuTipoConsulta.NaturezaReceita
                locConsultaNaturezaReceita.DataVigencia = "01/01/" & CStr(glbExercicio)
                locConsultaNaturezaReceita.SelecaoMultipla = False

                If locConsultaNaturezaReceita.Consultar Then
                    parCodigo = supTiraMascara(locConsultaNaturezaReceita.Registros.FieldByName("cdNaturezaReceita").AsString, locNivelNaturezaDespesa)
                    parDescricao = locConsultaNaturezaReceita.Registros.FieldByName("dsNaturezaReceita").AsString
                    funConsultaCategoria = True
                End If
                locConsultaNaturezaReceita = Nothing
            End If


        Else

            'Não é consulta
            If locTipoCategoriaLOA = enumTipoCategoriaEconomica.catdespesa Then

                ' Runs the SQL built above and reads the shared glbSnapShot right after the call,
                ' taking only the first row.
                If supCreateRecordset(glbSQL, _
                                      0, _
                                      glbDataBasePA, _
                                      glbDataBasePAODBC, , _
                                      glbPlataforma) = SUCessoErro.SUCesso Then


                    If Not glbSnapShot.EOF Then
                        'Guarda as descrições das categorias e natuerzas da despesa
                        parCodigo = CStr(glbSnapShot("nrCategoria").Value)
                        parDescricao = CStr(glbSnapShot("dsCatEconomica").Value)

                        funConsultaCategoria = True
                    Else
                        parDescricao = ""

                        ' Val works on the padded code: an empty code becomes 22 zeros, Val gives
                        ' 0 and the user is asked to enter the nature. "3" padded gives a nonzero
                        ' value, so the message says the nature is not registered.
                        If Val(parCodigo) = 0 Then
                            supSMsgBox("Informe a Natureza da Despesa.", vbExclamation)
                        Else
                            supSMsgBox("Natureza da Despesa não cadastrada.", vbExclamation)
                        End If

                        ' The padded code is passed through funRetiraNivelAnalitico before it is
                        ' returned to the caller.
                        parCodigo = funRetiraNivelAnalitico(parCodigo, True)

                        funConsultaCategoria = False
                    End If
                End If
            Else
                ' An empty result from the revenue lookup means the nature was not found.
                If locAux = "" Then
                    parDescricao = ""
                    supSMsgBox("Natureza da Receita não cadastrada.", vbExclamation)
                    parCodigo = funRetiraNivelAnalitico(parCodigo, True)
                    funConsultaCategoria = False
                Else
                    parDescricao = locAux
                    funConsultaCategoria = True
                End If
            End If
        End If

    End Function
  ''' <summary>
  ''' Selects or checks a revenue nature. Typed codes are first formatted by funFormataMascaraNivel.
  ''' When that returns False, nothing else runs and the result is False.
  ''' </summary>
  Public Function funConsultaNaturezaReceita(ByVal parConsulta As Boolean, _
                                        ByRef parCodigo As String, _
                                        ByRef parDescricao As String) As Boolean

    Dim locAux As String
    Dim locConsultaNaturezaReceita As clsConsulta
    Dim locNivelNaturezaReceita As Short


    locAux = ""

    If parConsulta Then

      ' Nota: alguns cadastros requerem que a data de vigencia seja preenchida
      locConsultaNaturezaReceita = New clsConsulta
      locConsultaNaturezaReceita.Tipo = enuTipoConsulta.NaturezaReceita
      locConsultaNaturezaReceita.DataVigencia = "01/01/" & CStr(glbExercicio)
      locConsultaNaturezaReceita.SelecaoMultipla = False

      If locConsultaNaturezaReceita.Consultar Then
        parCodigo = supTiraMascara(locConsultaNaturezaReceita.Registros.FieldByName("cdNaturezaReceita").AsString, locNivelNaturezaReceita)
        parDescricao = locConsultaNaturezaReceita.Registros.FieldByName("dsNaturezaReceita").AsString
        funConsultaNaturezaReceita = True
      End If
      locConsultaNaturezaReceita = Nothing

    Else

      'Não é consulta
      If funFormataMascaraNivel(enuCamposDoFiltro.fltNrNaturezaReceita, parCodigo) = True Then

        ' X placeholders become underscores before the lookup and are put back at the end when any
        ' remain.
        parCodigo = Replace(parCodigo, "X", "_")

        locAux = fugRetornaDescricaoNaturezaReceita(parCodigo, False)

        If locAux = "" Then
          parDescricao = ""
          supSMsgBox("Natureza da Receita não cadastrada.", vbExclamation)
          parCodigo = funRetiraNivelAnalitico(parCodigo, True)
          funConsultaNaturezaReceita = False
        Else
          ' A complete code gets its hierarchy tooltip; a code that still has a placeholder gets
          ' "Múltiplos Níveis" instead.
          If InStr(parCodigo, "_") = 0 Then
            parDescricao = funMontaDescricaoToolTipNaturezaReceita(parCodigo, locAux)
          Else
            parDescricao = "Múltiplos Níveis"
            parCodigo = Replace(parCodigo, "_", "X")
          End If

          funConsultaNaturezaReceita = True
        End If
      End If
    End If

  End Function

  ''' <summary>
  ''' Builds a tooltip from the description followed by "Estrutura Completa:" and one line per
  ''' ancestor of the expense nature. Each line is indented by its level and shows the code and the
  ''' first 45 characters of the description, ordered by parent code. When no ancestors are found,
  ''' only the description is returned.
  ''' </summary>
  Private Function funMontaDescricaoToolTipNaturezaDespesa(ByVal parNaturezaDespesa As String, ByVal parDescricao As String) As String

    Dim locTAM As VBLibrary.AutoStringBuilder = New VBLibrary.AutoStringBuilder
    Dim locTextoTotal As VBLibrary.AutoStringBuilder = New VBLibrary.AutoStringBuilder


    locTextoTotal = parDescricao
    Dim locRS As DAORecordset

    ' The hierarchy table is read from the database named by glbPrefixoPPA followed by "PPA". The
    ' code is passed through funSQLAjustaString_SQLSemConversao before it is joined into the SQL
    ' text.
    If supConsultaSQL("SELECT Pai.cdNaturezaDespesa, Pai.dsNaturezaDespesa, Pai.nrNivelDespesa" & _
                      "  FROM DATAVIEW_NATUREZA_DESPESA Filho" & _
                      " INNER JOIN " & glbPrefixoPPA & "PPA.DBO.PPAHierarquiaNaturezaDespesa Hierarquia ON (Hierarquia.idNaturezaDespesa = Filho.idNaturezaDespesa)" & _
                      " INNER JOIN DATAVIEW_NATUREZA_DESPESA PAI ON (Hierarquia.idNaturezaDespesaPai = Pai.idNaturezaDespesa)" & _
                      " WHERE Filho.cdNaturezaDespesa = " & funSQLAjustaString_SQLSemConversao(parNaturezaDespesa) & _
                      " ORDER BY Pai.cdNaturezaDespesa", _
                      512, glbDatabaseMvtoODBC, locRS) Then

        If Not locRS.EOF Then
            locTextoTotal &= vbCrLf & vbCrLf
            locTextoTotal &= "Estrutura Completa:"
            locTextoTotal &= vbCrLf
            While Not locRS.EOF
                locTextoTotal &= VB6Methods.String6(CInt(locRS("nrNivelDespesa").Value), "  ") & _
                                    locRS("cdNaturezaDespesa").Value & " - " & _
                                    Left(locRS("dsNaturezaDespesa").Value, 45)
                locTextoTotal &= vbCrLf
                locRS.MoveNext()
            End While
        End If
    Else
        ' When the query fails the result is empty, not the plain description, so the caller shows
        ' no description at all.
        Return ""
    End If

    locRS.Close()
    funMontaDescricaoToolTipNaturezaDespesa = locTextoTotal

  End Function

  ''' <summary>
  ''' Same tooltip as the expense version, built from the revenue nature hierarchy and the
  ''' nrNivelReceita levels.
  ''' </summary>
  Private Function funMontaDescricaoToolTipNaturezaReceita(ByVal parNaturezaReceita As String, ByVal parDescricao As String) As String

    Dim locTAM As VBLibrary.AutoStringBuilder = New VBLibrary.AutoStringBuilder
    Dim locTextoTotal As VBLibrary.AutoStringBuilder = New VBLibrary.AutoStringBuilder

    locTextoTotal = parDescricao
    Dim locRS As DAORecordset

    If supConsultaSQL("SELECT Pai.cdNaturezaReceita, Pai.dsNaturezaReceita, Pai.nrNivelReceita" & _
                      "  FROM DATAVIEW_NATUREZA_RECEITA Filho" & _
                      " INNER JOIN " & glbPrefixoPPA & "PPA.DBO.PPAHierarquiaNaturezaReceita Hierarquia ON (Hierarquia.idNaturezaReceita = Filho.idNaturezaReceita)" & _
                      " INNER JOIN DATAVIEW_NATUREZA_Receita PAI ON (Hierarquia.idNaturezaReceitaPai = Pai.idNaturezaReceita)" & _
                      " WHERE Filho.cdNaturezaReceita = " & funSQLAjustaString_SQLSemConversao(parNaturezaReceita) & _
                      " ORDER BY Pai.cdNaturezaReceita", _
                      512, glbDatabaseMvtoODBC, locRS) Then
        If Not locRS.EOF Then
            locTextoTotal &= vbCrLf & vbCrLf
            locTextoTotal &= "Estrutura Completa:"
            locTextoTotal &= vbCrLf
            While Not locRS.EOF
                locTextoTotal &= VB6Methods.String6(CInt(locRS("nrNivelReceita").Value), "  ") & _
                                     locRS("cdNaturezaReceita").Value & " - " & _
                                     Left(locRS("dsNaturezaReceita").Value, 45)
                locTextoTotal &= vbCrLf
                locRS.MoveNext()
            End While
        End If
    Else
        ' When the query fails the result is empty, not the plain description.
        Return ""
    End If

    locRS.Close()
    funMontaDescricaoToolTipNaturezaReceita = locTextoTotal

  End Function

    ''' <summary>
    ''' Same contract as funConsultaNaturezaReceita, but for expense natures, and deactivated
    ''' records are included in both the dialog and the typed-code lookup. parTipo is passed on by
    ''' reference to fugRetornaDescricaoNaturezaDespesa.
    ''' </summary>
    Public Function funConsultaNaturezaDespesaTodaSituacao(ByVal parConsulta As Boolean, _
                                              ByRef parCodigo As String, _
                                              ByRef parDescricao As String, _
                                              Optional ByVal parPermiteMultiplosNiveis As Boolean = True, _
                                              Optional ByRef parTipo As Short = 0) As Boolean

        Dim locConsulta As clsConsulta
        Dim locAux As String
        Dim locResultado As Boolean
        Dim locNivelNaturezaDespesa As Short
        Dim locConsideraDesativados As Boolean

        locResultado = False

        locConsideraDesativados = True

        If parConsulta Then

            locConsulta = New clsConsulta
            locConsulta.Tipo = enuTipoConsulta.NaturezaDespesa
            locConsulta.DataVigencia = "01/01/" & CStr(glbExercicio)
            locConsulta.SelecaoMultipla = False
            locConsulta.ConsideraRegistrosDesativados = locConsideraDesativados

            If locConsulta.Consultar Then
                parCodigo = supTiraMascara(locConsulta.Registros.FieldByName("cdNaturezaDespesa").AsString, locNivelNaturezaDespesa)
                parDescricao = locConsulta.Registros.FieldByName("dsNaturezaDespesa").AsString
                locResultado = True
            End If
        Else

            'Não é consulta
            locAux = ""

            If funFormataMascaraNivel(enuCamposDoFiltro.fltNrNaturezaDespesa, parCodigo) = True Then

                ' When multiple levels are not allowed, X characters stay as they are, so the
                ' underscore test below finds none and the tooltip branch runs on the code as
                ' given.
                If parPermiteMultiplosNiveis Then
                    parCodigo = Replace(parCodigo, "X", "_")
                End If

                locAux = fugRetornaDescricaoNaturezaDespesa(parCodigo, locConsideraDesativados, , parTipo)

                If locAux = "" Then
                    parDescricao = ""
                    supSMsgBox("Natureza da Despesa não cadastrada.", vbExclamation)
                    parCodigo = funRetiraNivelAnalitico(parCodigo, True)
                    funConsultaNaturezaDespesaTodaSituacao = False
                    ' Leaves early with False after clearing the description and reducing the code
                    ' with funRetiraNivelAnalitico.
                    Exit Function
                Else
                    If InStr(parCodigo, "_") = 0 Then
                        parDescricao = funMontaDescricaoToolTipNaturezaDespesa(parCodigo, locAux)
                    Else
                        parDescricao = "Múltiplos Níveis"
                        parCodigo = Replace(parCodigo, "_", "X")
                    End If

                    locResultado = True

                End If

            End If

        End If

        ' locResultado stays False when the dialog is cancelled or when funFormataMascaraNivel
        ' rejects the code.
        funConsultaNaturezaDespesaTodaSituacao = locResultado
    End Function
End Class
