' Keeps one natureza-de-receita validity record (table PPANaturezaReceitaVigencia) together with
' its level rows, which a second data object loads, rewrites and deletes in step with the parent.
' The code mask is every level's mascaraNivel joined with dots. CarregaRegistro and
' CarregaVigenciaData cache the mask's "#" edit form and its digit count, which
' CompletaConteudoMascara and EditaFormataConteudoMascara then use to pad and format codes. When
' screen controls are bound, AssociaObjetosVinculados must run first so the reference-date,
' description and mask controls are cached for the lost-focus, button and clear handlers. Saving
' validates the level set, then DepoisGravar removes dropped levels and rewrites the rest with
' cumulative masks.
Imports VBLibrary
Imports System.Math
Imports SUControls
Imports SULibrary
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.CP.Dominio

Public Class clsNaturezaRecVigencia
    Implements IContainerObjeto

    ''' <summary>
    ''' Is the same container as glfServicosDB.Data (bound in the constructor), so both names see
    ''' the loaded vigência rows.
    ''' </summary>
    Dim glfDados As clsContainer
    Dim glfServicosDB As New clsContainerDB
    ''' <summary>
    ''' Loads and saves the level rows of the current vigência; its DataView holds the rows being
    ''' edited and its Dados the rows sent on save.
    ''' </summary>
    Dim glfBDNaturezaReceitaNiveis As New clsObjBancoDados
    Dim glfObjNegNatReceitaNiveis As New clsNaturezaReceitaNivel
    Dim glfObjetosVinculados As New clsObjetosVinculados
    ''' <summary>
    ''' Cached bound controls, filled by subAssociaObjetos; they stay Nothing until
    ''' AssociaObjetosVinculados runs.
    ''' </summary>
    Dim glfdtReferencia As SUMask
    Dim glfdsNatureza As SUMask
    Dim glfMascara As SUMask
    Dim glfNoLock As Boolean = False
    ''' <summary>
    ''' True when fugLicencaUsoCliente reports no client licence; lets a reference date with no
    ''' vigência proceed instead of being rejected.
    ''' </summary>
    Dim glfModoAdministrador As Boolean
    ''' <summary>
    ''' When True, the date lookup ignores the typed date and uses 1 January of the exercise year.
    ''' </summary>
    Dim glfEhCadastroNaturezaReceita As Boolean = False
    ''' <summary>
    ''' Digit count of the mask with dots excluded, e.g. "#.##.###" gives 6; refreshed whenever a
    ''' vigência is loaded.
    ''' </summary>
    Dim glfTamanhoMascara As Byte
    Dim glfMascaraReceita As String = ""
    WriteOnly Property EhCadastroNaturezaReceita() As Boolean
        Set(ByVal value As Boolean)
            glfEhCadastroNaturezaReceita = value
        End Set
    End Property


    ''' <summary>
    ''' Picks the latest vigência whose reference year is not after the given date's year: the rows
    ''' found are sorted by DtReferencia and the last one wins, so vigências in 2019 and 2022 with a
    ''' date in 2023 select 2022. Its levels and the mask cache are then reloaded for that row.
    ''' Errors are shown to the user, not raised.
    ''' </summary>
    Sub CarregaVigenciaData(ByVal parDtVigencia As String)
        Dim mvwWhere As String = ""
        Try

            mvwWhere = "year(" & PPANaturezaReceitaVigencia.DtReferencia & ") <= YEAR(" & funSQLAjustaData(parDtVigencia) & ")"

            ' Goes through CarregaRegistro so the NoLock choice and the linked-control refresh
            ' also apply to this search.
            IContainerObjeto_CarregaRegistro(mvwWhere)

            glfServicosDB.Data.OrderBy(PPANaturezaReceitaVigencia.DtReferencia)

            glfServicosDB.Data.MoveLast()

            glfBDNaturezaReceitaNiveis.CarregaRegistro(PPANaturezaReceitaNivel.idNaturezaReceitaVigencia & " = " & glfServicosDB.Data.FieldByName("idNaturezaReceitaVigencia").AsString, True, False)

            ' "9" placeholders become "#" for editing; removing the dots then gives the digit
            ' count.
            glfMascaraReceita = Replace(funRetornaMascara, "9", "#")
            glfTamanhoMascara = Len6(Replace(glfMascaraReceita, ".", ""))

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)
        End Try
    End Sub


    ''' <summary>
    ''' Removes the dots of an edited code, then right-pads with zeros up to glfTamanhoMascara; with
    ''' a 6-digit mask "123" becomes "123000". Longer input is kept as is, and on error the original
    ''' argument is returned.
    ''' </summary>
    Function CompletaConteudoMascara(ByVal parcdNaturezaReceita As String) As String
        Dim mvwTamanho As Short
        Try

            CompletaConteudoMascara = parcdNaturezaReceita

            If (InStr(1, parcdNaturezaReceita, ".", CompareMethod.Text) > 0) Then
                parcdNaturezaReceita = supTiraMascara(parcdNaturezaReceita, mvwTamanho)
            End If

            ' glfTamanhoMascara is set only once a vigência has been loaded; before that it is 0
            ' and no padding happens.
            If Len6(parcdNaturezaReceita) < glfTamanhoMascara Then
                parcdNaturezaReceita = parcdNaturezaReceita & String6(glfTamanhoMascara - Len6(parcdNaturezaReceita), "0")
            End If

            CompletaConteudoMascara = parcdNaturezaReceita

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)
        End Try
    End Function

    ReadOnly Property NaturezaReceitaNiveis() As clsNaturezaReceitaNivel
        Get
            Return glfObjNegNatReceitaNiveis
        End Get
    End Property

    ''' <summary>
    ''' Runs from New: binds glfDados to the vigência data and ties the level data object to its
    ''' business object.
    ''' </summary>
    Private Sub Class_Initialize_VB6()

        glfDados = glfServicosDB.Data

        glfBDNaturezaReceitaNiveis.Inicializar(glfObjNegNatReceitaNiveis, enuBancoFinanceira.PrestacaoContasMunicipal)

        glfModoAdministrador = Not fugLicencaUsoCliente()
    End Sub
    Private ReadOnly Property IContainerObjeto_DataView() As clsGridData Implements IContainerObjeto.DataView
        Get

        End Get
    End Property
    Private ReadOnly Property IContainerObjeto_Container() As clsContainer Implements IContainerObjeto.Container
        Get
            Return glfDados
        End Get
    End Property
    ReadOnly Property BDNatReceitaNiveis() As clsObjBancoDados
        Get
            Return glfBDNaturezaReceitaNiveis
        End Get
    End Property
    Private ReadOnly Property IContainerObjeto_ServicoDB() As clsContainerDB Implements IContainerObjeto.ServicoDB
        Get
            Return glfServicosDB
        End Get
    End Property
    ReadOnly Property ObjetosVinculados() As clsObjetosVinculados Implements IContainerObjeto.ObjetosVinculados
        Get
            Return glfObjetosVinculados
        End Get
    End Property
    Property NoLock() As Boolean Implements IContainerObjeto.NoLock
        Get
            Return glfNoLock
        End Get
        Set(ByVal pNoLock As Boolean)
            glfNoLock = pNoLock
        End Set
    End Property

    Private Sub IContainerObjeto_Inicializar(ByRef parDataBase As enuBancoFinanceira) Implements IContainerObjeto.Inicializar

        glfServicosDB.Inicializar("PPANaturezaReceitaVigencia", parDataBase, 512)

        glfServicosDB.CamposChave = "idNaturezaReceitaVigencia"
        ' The key is generated on insert; DepoisGravar later copies it onto each level row.
        glfServicosDB.GeraId = True
    End Sub
    Private Function IContainerObjeto_ValidarDadosExclusao(ByRef parMensagemRetorno As String) As Boolean Implements IContainerObjeto.ValidarDadosExclusao
        Return True
    End Function
    ''' <summary>
    ''' Accepts only when at least one level exists, the level masks add up to at most 20 characters
    ''' and the description is filled; levels "9", "99", "999" total 6. An empty description returns
    ''' False without a message and puts focus back on the description control if that is empty.
    ''' </summary>
    Private Function IContainerObjeto_ValidarDados(ByVal parCancelarGravacao As Boolean, ByRef parMsgRetorno As String) As Boolean Implements IContainerObjeto.ValidarDados
        Dim mvwOK As Boolean = False
        Dim mvwTotalMascara As Integer = 0

        If glfBDNaturezaReceitaNiveis.DataView.Dados.Count = 0 Then
            parMsgRetorno = "Não é possível gravar o registro sem a estrutura de níveis cadastrada."
        Else
            glfBDNaturezaReceitaNiveis.DataView.Dados.MoveFirst()
            While glfBDNaturezaReceitaNiveis.DataView.Dados.EOF = False
                mvwTotalMascara = mvwTotalMascara + Len6(glfBDNaturezaReceitaNiveis.DataView.Dados.FieldByName("mascaraNivel").AsString)
                glfBDNaturezaReceitaNiveis.DataView.Dados.MoveNext()
            End While

            If mvwTotalMascara > 20 Then
                parMsgRetorno = "A soma total do tamanho dos níveis de máscara não pode ultrapassar 20 (vinte) posições."
            ElseIf glfDados.FieldByName("dsNaturezaReceitaVigencia").AsString = "" Then
                If supCampoPreenchido(glfObjetosVinculados.Objeto(PPANaturezaReceitaVigencia.dsNaturezaReceitaVigencia)) = False Then
                    subVoltaCampo(glfObjetosVinculados.Objeto(PPANaturezaReceitaVigencia.dsNaturezaReceitaVigencia))
                End If
            Else
                mvwOK = True
            End If
        End If

        Return mvwOK

    End Function
    Private Function IContainerObjeto_AntesGravar() As Boolean Implements IContainerObjeto.AntesGravar

        Return True
    End Function
    Private Function IContainerObjeto_DepoisGravar(ByVal parValidarDados As Boolean, ByRef parMensagemErro As String) As Boolean Implements IContainerObjeto.DepoisGravar
        Const cons_Separador As String = "."
        Dim mvwMascaraAteNivel As String = ""
        ' Ids of the levels now in the grid, comma-joined; when empty, no stored level is deleted.
        Dim mvwidsNivel As String = glfBDNaturezaReceitaNiveis.DataView.Dados.FieldByName("idNaturezaReceitaNivel").Join(",")
        Dim mvwWhere As String = ""

        IContainerObjeto_DepoisGravar = False

        If (mvwidsNivel <> "") Then

            ' Deletes the stored levels of this vigência that are no longer in the grid, keeping
            ' those flagged ehMascaraLegal = 'S'.
            mvwWhere = "    idNaturezaReceitaVigencia = " & _
                            glfDados.FieldByName("idNaturezaReceitaVigencia").AsInteger & _
                            "AND ehMascaraLegal <> 'S' AND " & _
                            "idNaturezaReceitaNivel not in (" & glfBDNaturezaReceitaNiveis.DataView.Dados.FieldByName("idNaturezaReceitaNivel").Join(",") & ")"

            glfBDNaturezaReceitaNiveis.Exclui(mvwWhere, parMensagemErro)
        End If

        ' The save set is rebuilt from the grid rows, so only the current levels are written.
        glfBDNaturezaReceitaNiveis.Dados.DeleteAll()

        glfBDNaturezaReceitaNiveis.Dados.LoadFromContainer(glfBDNaturezaReceitaNiveis.DataView.Dados, "", False)

        ' Sorting by nrNivel before the loop makes each cumulative mask follow level order.
        glfBDNaturezaReceitaNiveis.Dados.OrderBy("nrNivel")

        glfBDNaturezaReceitaNiveis.Dados.MoveFirst()

        mvwMascaraAteNivel = ""

        ' Builds mascaraAteNivel as the dotted prefix up to each level: masks "9", "99", "999"
        ' give "9", "9.99", "9.99.999". Each row also receives the parent's id, which is available
        ' here because the parent was saved first.
        Do While glfBDNaturezaReceitaNiveis.Dados.EOF = False
            If mvwMascaraAteNivel = "" Then
                mvwMascaraAteNivel = glfBDNaturezaReceitaNiveis.Dados.FieldByName("mascaraNivel").AsString
            Else
                mvwMascaraAteNivel = mvwMascaraAteNivel & cons_Separador & glfBDNaturezaReceitaNiveis.Dados.FieldByName("mascaraNivel").AsString
            End If
            glfBDNaturezaReceitaNiveis.Dados.FieldByName("idNaturezaReceitaVigencia").AsInteger = glfDados.FieldByName("idNaturezaReceitaVigencia").AsInteger
            glfBDNaturezaReceitaNiveis.Dados.FieldByName("mascaraAteNivel").AsString = mvwMascaraAteNivel
            glfBDNaturezaReceitaNiveis.Dados.MoveNext()
        Loop

        ' Returns True only when the levels saved; on failure it shows the message if one was
        ' given.
        If glfBDNaturezaReceitaNiveis.Grava(parValidarDados, parMensagemErro) = False Then
            If parMensagemErro <> "" Then
                supSMsgBox(parMensagemErro, vbExclamation + vbOKOnly)
            End If
        Else
            IContainerObjeto_DepoisGravar = True
        End If
    End Function
    ''' <summary>
    ''' Returns True whether or not rows were found. It returns False only when bound controls exist
    ''' and the filter matched more than one vigência, in which case the data is cleared. With no
    ''' match, the level set is loaded for id 0 and the mask control is refreshed.
    ''' </summary>
    Private Function IContainerObjeto_CarregaRegistro(ByRef parWhere As String) As Boolean Implements IContainerObjeto.CarregaRegistro

        If glfNoLock Then
            glfServicosDB.Servico = enumContainerDBServico.enuSelectNoLock
        Else
            glfServicosDB.Servico = enumContainerDBServico.enuSelect
        End If

        glfServicosDB.Selecionar(parWhere, "")

        Dim mvwOk As Boolean = (glfServicosDB.Data.Count > 0)

        If glfObjetosVinculados.Count > 0 Then

            mvwOk = (glfServicosDB.Data.Count > 0)

            If glfDados.Count > 1 Then
                supSMsgBox("A condição informada retornou mais de um registro de vigência, somente é permitido a seleção de um registro. Verifique!", vbInformation)
                glfDados.DeleteAll()
                Exit Function
            End If

        End If

        If mvwOk Then
            If glfObjetosVinculados.Count > 0 Then
                subCarregaCamposVinculados()
            End If

            ' Levels are loaded before the mask is read, because funRetornaMascara joins these
            ' rows.
            glfBDNaturezaReceitaNiveis.CarregaRegistro("idNaturezaReceitaVigencia = " & glfDados.FieldByName("idNaturezaReceitaVigencia").AsString, True, False)

            subCarregaMascaraVigencia("mascaraNivel")

            glfMascaraReceita = Replace(funRetornaMascara(), "9", "#")

            glfTamanhoMascara = Len6(Replace(glfMascaraReceita, ".", ""))

        End If

        If mvwOk = False Then
            glfBDNaturezaReceitaNiveis.CarregaRegistro("idNaturezaReceitaVigencia = 0", True, False)

            subCarregaMascaraVigencia("mascaraNivel")

            mvwOk = True

        End If

        IContainerObjeto_CarregaRegistro = mvwOk
    End Function

    ''' <summary>
    ''' Writes the current mask into the control bound to parCampo, only when that control is an
    ''' SUMask; a missing or other control is ignored.
    ''' </summary>
    Private Sub subCarregaMascaraVigencia(ByVal parCampo As String)
        Dim mvwOBJ As Object
        mvwOBJ = glfObjetosVinculados.Objeto(parCampo)
        If (Not IsNothing(mvwOBJ)) AndAlso TypeOf mvwOBJ Is SUMask Then
            DirectCast(mvwOBJ, SUMask).Text = funRetornaMascara()
        End If
    End Sub

    ''' <summary>
    ''' Pads the code as CompletaConteudoMascara does and then applies the cached "#" mask through
    ''' supEditaMascara; after an error the result is Nothing.
    ''' </summary>
    Function EditaFormataConteudoMascara(ByVal parcdNaturezaReceita As String) As String
        Try

            parcdNaturezaReceita = CompletaConteudoMascara(parcdNaturezaReceita)

            parcdNaturezaReceita = supEditaMascara(parcdNaturezaReceita, glfMascaraReceita)

            EditaFormataConteudoMascara = parcdNaturezaReceita

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)
        End Try
    End Function

    Private Sub subCarregaCamposVinculados()
        subCarregaCampo("dtReferencia", glfServicosDB, glfObjetosVinculados)
        subCarregaCampo("dsNaturezaReceitaVigencia", glfServicosDB, glfObjetosVinculados)
    End Sub

    ''' <summary>
    ''' Empties the vigência data. With bound controls it re-enables the date, and when the
    ''' description control is bound it also clears the levels and the date, description and mask
    ''' controls.
    ''' </summary>
    Private Function IContainerObjeto_Limpa() As Boolean Implements IContainerObjeto.Limpa
        glfServicosDB.Data.DeleteAll()

        If glfObjetosVinculados.Count <> 0 Then
            glfdtReferencia.Enabled = True
            If Not IsNothing(glfdsNatureza) Then
                glfBDNaturezaReceitaNiveis.Limpa()
                subLimpaCamposVinculados()
            End If
        End If

        ' When fugBuscaVigenciaUnicaReceita returns a date past the zero-date literal, that date
        ' is pre-filled, focus returns to the date control and a TAB moves on as if the user had
        ' typed it.
        Dim mvwDate As Date = fugBuscaVigenciaUnicaReceita()
        If (glfObjetosVinculados.Count <> 0) AndAlso (mvwDate > #12/30/1899#) Then
            glfdtReferencia.Text = CStr(mvwDate)
            subVoltaCampo(glfdtReferencia)
            modRotinas.SendKeys("{TAB}", False)
        End If

    End Function

    Private Sub subLimpaCamposVinculados()
        subLimpaCampo(PPANaturezaReceitaVigencia.DtReferencia)
        subLimpaCampo(PPANaturezaReceitaVigencia.dsNaturezaReceitaVigencia)
        subLimpaCampo(PPANaturezaReceitaVigencia.dsMascaraNivel)
    End Sub
    Private Sub subLimpaCampo(ByVal parCampo As String)
        Dim mvwOBJ As Object
        mvwOBJ = glfObjetosVinculados.Objeto(parCampo)
        If (Not IsNothing(mvwOBJ)) AndAlso TypeOf mvwOBJ Is SUMask Then
            DirectCast(mvwOBJ, SUMask).Text = ""
        End If
    End Sub
    ''' <summary>
    ''' Deletes the level rows first, with the same filter, and removes the vigência rows only if
    ''' that succeeded.
    ''' </summary>
    Private Function IContainerObjeto_Exclui(ByVal parWhere As String, ByRef parMensagemRetorno As String) As Boolean Implements IContainerObjeto.Exclui
        Dim mvwRetorno As Boolean = False
        If glfBDNaturezaReceitaNiveis.Exclui(parWhere, parMensagemRetorno) Then
            mvwRetorno = funExcluiRegistros(parWhere, "PPANATUREZARECEITAVIGENCIA")
        End If

        IContainerObjeto_Exclui = mvwRetorno
    End Function
    Private Function IContainerObjeto_AntesExcluir() As Boolean Implements IContainerObjeto.AntesExcluir
        Return True
    End Function
    Private Function IContainerObjeto_DepoisExcluir() As Boolean Implements IContainerObjeto.DepoisExcluir
        Return True
    End Function
    Private Function IContainerObjeto_Consulta(ByRef parWhere As String) As Boolean Implements IContainerObjeto.Consulta

    End Function
    ''' <summary>
    ''' Routes lost focus by field name; any other field returns False.
    ''' </summary>
    Private Function IContainerObjeto_LostFocus(ByRef parCampo As String) As Boolean Implements IContainerObjeto.LostFocus

        Select Case parCampo
            Case PPANaturezaReceitaVigencia.DtReferencia
                IContainerObjeto_LostFocus = LostFocus_dtReferencia()
            Case PPANaturezaReceitaVigencia.dsNaturezaReceitaVigencia
                IContainerObjeto_LostFocus = LostFocus_dsNatureza()
        End Select
    End Function
    ''' <summary>
    ''' Drops the held references, so any later call that reaches these fields finds Nothing.
    ''' </summary>
    Private Sub IContainerObjeto_Finalizar() Implements IContainerObjeto.Finalizar
        glfServicosDB = Nothing
        glfBDNaturezaReceitaNiveis = Nothing
        glfObjNegNatReceitaNiveis = Nothing
        glfObjetosVinculados = Nothing
    End Sub

    Public Function funRetornaMascaraEdicao() As String
        Return Replace(funRetornaMascara, "9", "#")
    End Function

    ''' <summary>
    ''' Dot-joins mascaraNivel across the level rows currently in the grid view; "9", "99", "999"
    ''' give "9.99.999".
    ''' </summary>
    Public Function funRetornaMascara() As String

        Return glfBDNaturezaReceitaNiveis.DataView.Dados.FieldByName("mascaraNivel").Join(".")

    End Function

    ''' <summary>
    ''' Must run before the handlers that use glfdtReferencia, glfdsNatureza or glfMascara.
    ''' </summary>
    Private Sub subAssociaObjetos()
        glfdtReferencia = glfObjetosVinculados.Objeto(PPANaturezaReceitaVigencia.DtReferencia)
        glfdsNatureza = glfObjetosVinculados.Objeto(PPANaturezaReceitaVigencia.dsNaturezaReceitaVigencia)
        glfMascara = glfObjetosVinculados.Objeto(PPANaturezaReceitaVigencia.dsMascaraNivel)
    End Sub

    ''' <summary>
    ''' True only when the description passes supValidaCampo and is filled.
    ''' </summary>
    Private Function LostFocus_dsNatureza()
        LostFocus_dsNatureza = False

        If supValidaCampo(glfdsNatureza) Then
            If supCampoPreenchido(glfdsNatureza) Then
                LostFocus_dsNatureza = True
            End If
        End If

    End Function

    ''' <summary>
    ''' Validates the reference date, resolves it to a vigência id and loads that vigência and its
    ''' levels.
    ''' </summary>
    Private Function LostFocus_dtReferencia()
        Dim mvwVigencia As Integer
        Dim mvwWhere As String
        Dim mvwBtnVigencia As SUFocusButton

        mvwBtnVigencia = glfObjetosVinculados.Objeto(PPANaturezaReceitaVigencia.botaoBuscaVigencia)

        LostFocus_dtReferencia = False

        If supValidaCampo(glfdtReferencia) Then
            ' Skips validation when focus moved to the vigência search button, leaving the work to
            ' that button's click.
            If IsNothing(mvwBtnVigencia) OrElse mvwBtnVigencia IsNot mvwBtnVigencia.Parent.ActiveControl Then
                If supCampoPreenchido(glfdtReferencia) Then
                    If supValidaData(glfdtReferencia, DBNull.Value) Then
                        ' The date must be 1 January of some year.
                        If Not (Day(CDate6(glfdtReferencia.Text)) = 1 And Month(CDate6(glfdtReferencia.Text)) = 1) Then
                            supSMsgBox("A data de vigência deverá ser obrigatoriamente o primeiro dia do ano.", vbExclamation + vbOKOnly)
                            subVoltaCampo(glfdtReferencia)
                            Exit Function
                        End If

                        ' Registration screens look up 1 January of glbExercicio whatever was
                        ' typed; administrators use the unique-vigência search; everyone else uses
                        ' the regular one.
                        If glfEhCadastroNaturezaReceita Then
                            mvwVigencia = fugBuscaVigenciaNaturezaReceita(CDate6("01/01/" & glbExercicio))
                        ElseIf glfModoAdministrador Then
                            mvwVigencia = fugBuscaUnicaVigenciaNaturezaReceita(CDate6(glfdtReferencia.Text))
                        Else
                            mvwVigencia = fugBuscaVigenciaNaturezaReceita(CDate6(glfdtReferencia.Text))
                        End If

                        If mvwVigencia > 0 Then
                            mvwWhere = "idNaturezaReceitaVigencia = " & mvwVigencia

                            If Not IContainerObjeto_CarregaRegistro(mvwWhere) Then
                                Exit Function
                            End If

                            If glfdtReferencia.DescriptionLength > 0 Then
                                glfdtReferencia.Description = glfDados.FieldByName("dsNaturezaReceitaVigencia").AsString
                            End If

                        ElseIf glfModoAdministrador Then
                            ' An administrator carries on without a vigência: the filter uses id
                            ' 0, and CarregaRegistro returns True even when nothing matches.
                            mvwWhere = "idNaturezaReceitaVigencia = " & mvwVigencia

                            If Not IContainerObjeto_CarregaRegistro(mvwWhere) Then
                                Exit Function
                            End If
                        Else
                            ' Others are stopped: the data is left with one blank row and focus
                            ' goes back to the date.
                            supSMsgBox("Data de vigência não encontrada.", vbInformation + vbOKOnly)
                            glfDados.DeleteAll()
                            glfDados.Insert()
                            subVoltaCampo(glfdtReferencia)
                            Exit Function

                        End If

                        ' After a successful load the levels grid is enabled and the date locked,
                        ' so the vigência cannot change while its levels are edited.
                        If Not IsNothing(glfBDNaturezaReceitaNiveis.DataView.Grid) Then
                            CType(glfBDNaturezaReceitaNiveis.DataView.Grid, ISUControl).Enabled = True
                        End If

                        If Not IsNothing(glfdtReferencia) Then
                            glfdtReferencia.Enabled = False
                        End If

                        LostFocus_dtReferencia = True

                    End If
                End If

            End If
        End If

    End Function

    Private Sub IContainerObjeto_AssociaObjetosVinculados() Implements IContainerObjeto.AssociaObjetosVinculados
        If (Not IsNothing(glfObjetosVinculados)) Then
            subAssociaObjetos()
        End If
    End Sub

    Private Function IContainerObjeto_ClickButton(ByRef parCampo As String) As Boolean Implements IContainerObjeto.ClickButton

        IContainerObjeto_ClickButton = True

        Select Case parCampo
            Case PPANaturezaReceitaVigencia.DtReferencia
                IContainerObjeto_ClickButton = ClickButton_BtnConsultaVigencia()
        End Select
    End Function
    ''' <summary>
    ''' Opens the vigência search and stores the chosen id, or 0 when none was chosen. With 0, focus
    ''' goes back to the date. Otherwise TAB is sent once, or twice when the description control is
    ''' bound, to move past the filled fields. Always returns True.
    ''' </summary>
    Private Function ClickButton_BtnConsultaVigencia() As Boolean
        Dim mvwVigencia As Integer

        mvwVigencia = fugConsultaNaturezaReceitaVigencia(glfdtReferencia, glfEhCadastroNaturezaReceita)

        glfDados.FieldByName("IdNaturezaReceitaVigencia").AsInteger = mvwVigencia

        If mvwVigencia = 0 Then
            subVoltaCampo(glfdtReferencia)
        Else
            modRotinas.SendKeys("{TAB}", False)
            If (Not IsNothing(glfdsNatureza)) Then
                modRotinas.SendKeys("{TAB}", False)
            End If
        End If

        Return True
    End Function
    Private Function IContainerObjeto_Evento(ByRef parCampo As String, ByRef parTipoEvento As enuTipoEvento, Optional ByRef parParametros As clsContainer = Nothing) As Boolean Implements IContainerObjeto.Evento

    End Function
    Private Function IContainerObjeto_ValidarDadosObrigatorio(ByRef parMensagemErro As String) As Boolean Implements IContainerObjeto.ValidarDadosObrigatorio
        Return True
    End Function

    Public Sub New()
        Class_Initialize_VB6()
    End Sub
End Class
