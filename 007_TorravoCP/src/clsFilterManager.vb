' Saves and restores named filter configurations for one form and one user through
' clsFilterManagerDAO. It handles simple controls, a clsFiltro-backed grid, a clsGridData grid and
' an objCarregaArvore tree. Inicializar must run first: it creates the DAO and fixes the form and
' user that every later call passes to it. Each save method registers the configuration and the
' control's field, then writes values; grid and tree saves delete the control's earlier values
' first. Each restore method reads stored rows back into the controls. Option Strict Off lets the
' Object-typed form and controls be late-bound, so Name, Text and Value are resolved at run time.
Option Strict Off
Option Explicit On

Imports GARMETIX.Financeira.Dominio
Imports SULibrary
Imports VBLibrary

Imports System.Data.SqlClient
Imports SUControls
Imports GARMETIX.Financeira.Utils
Imports GARMETIX.Financeira.Dominio.Core

Public Class clsFilterManager


#Region " Variáveis Privadas "

    ''' <summary>
    ''' Stays Nothing until Inicializar runs, and the save, restore, delete and list methods all
    ''' call through it.
    ''' </summary>
    Private glfFilterManagerDAO As clsFilterManagerDAO

    ''' <summary>
    ''' Late-bound form: its Name is the key in DAO calls, and its Controls6 collection is what the
    ''' simple save and restore methods enumerate.
    ''' </summary>
    Private glfFormulario As Object
    Private glfUsuario As String


    ''' <summary>
    ''' Name of the configuration last saved or restored successfully; reset to empty by Inicializar
    ''' and by deleting that same configuration.
    ''' </summary>
    Private glfFiltroCorrente As String = ""

#End Region

#Region " Propriedades "

    Public Property FiltroCorrente() As String
        Get
            Return Me.glfFiltroCorrente
        End Get

        Set(ByVal Value As String)
            Me.glfFiltroCorrente = Value
        End Set
    End Property

#End Region

#Region " Métodos Públicos "

    ''' <summary>
    ''' Always returns True; calling it again replaces the DAO and clears the current filter name,
    ''' so the object can be pointed at another form or user.
    ''' </summary>
    Public Function Inicializar(ByVal parFormulario As Object,
                             ByVal parUsuario As String) As Boolean

        glfFilterManagerDAO = New clsFilterManagerDAO()
        glfFormulario = parFormulario
        glfUsuario = parUsuario
        glfFiltroCorrente = ""
        Return True

    End Function


    ''' <summary>
    ''' Saves only the SUOptionButton controls, one simple value each, and returns False at the
    ''' first failed save, leaving controls already written stored and the current filter name
    ''' unchanged.
    ''' </summary>
    Public Function funGravaFiltroFormularioCampoUnicoSimples(ByVal parnmConfiguracao As String) As Boolean

        Dim lvCampoFormulario As Object = Nothing


        For Each lvCampoFormulario In glfFormulario.Controls6

            If TypeOf lvCampoFormulario Is SUOptionButton Then
                If Not funGravaFormularioCampoValorSimples(lvCampoFormulario, parnmConfiguracao) Then
                    Return False
                End If
            End If

        Next

        glfFiltroCorrente = parnmConfiguracao

        Return True

    End Function


    ''' <summary>
    ''' Saves text boxes, combo boxes, check boxes and SUMask controls; option buttons are left to
    ''' funGravaFiltroFormularioCampoUnicoSimples. As there, the first failed save returns False at
    ''' once.
    ''' </summary>
    Public Function funGravaFiltroFormularioCampoSimples(ByVal parnmConfiguracao As String) As Boolean

        Dim lvCampoFormulario As Object = Nothing, lvGravarCampo As Boolean


        For Each lvCampoFormulario In glfFormulario.Controls6

            lvGravarCampo = False

            If TypeOf lvCampoFormulario Is VB6TextBox Or TypeOf lvCampoFormulario Is VB6ComboBox Or TypeOf lvCampoFormulario Is VB6CheckBox Then
                lvGravarCampo = True
            ElseIf TypeOf lvCampoFormulario Is SUMask Then
                ' Example: a mask of any other data type is saved, while a Currency mask yields
                ' False and is skipped.
                lvGravarCampo = CType(lvCampoFormulario, SUMask).DataType <> SUMaskDataType.Currency
            End If

            If lvGravarCampo Then
                If Not funGravaFormularioCampoValorSimples(lvCampoFormulario, parnmConfiguracao) Then
                    Return False
                End If
            End If

        Next

        glfFiltroCorrente = parnmConfiguracao

        Return True

    End Function

    ''' <summary>
    ''' Stores the conditions held in a clsFiltro against a grid control, one row of field id,
    ''' content and description per condition, under this form, control, configuration and user.
    ''' </summary>
    Public Function funGravaFormularioCampoValorGrade(ByVal parCampo As Object, ByVal parDados As clsFiltro,
                                                ByVal parnmConfiguracao As String) As Boolean

        Dim lvFiltroRegistro As clsFiltroRegistro
        Dim ContRegFiltro As Integer

        ' A missing control counts as nothing to save, so the caller sees success.
        If parCampo Is Nothing Then
            Return True
        End If

        ' The configuration, and inside funGravaFormularioConfiguracao the form itself, must exist
        ' before values are attached, and so must the control's field; the checks run in that
        ' order.
        If Not glfFilterManagerDAO.ExisteFormularioConfiguracao(glfFormulario, parnmConfiguracao, glfUsuario) Then
            If Not funGravaFormularioConfiguracao(parnmConfiguracao) Then
                Return False
            End If
        End If

        If Not glfFilterManagerDAO.ExisteFormularioCampo(glfFormulario, parCampo.Name) Then
            If Not funGravaFormularioCampo(parCampo) Then
                Return False
            End If
        End If

        ' Old values for this control, configuration and user are deleted before writing, so the
        ' stored set is replaced rather than added to.
        If Not glfFilterManagerDAO.ExcluiFormularioCampoValorGrade(glfFormulario.Name, parCampo.Name, parnmConfiguracao,
                                                                   glfUsuario) Then
            Return False
        End If

        ' funGeraWhere runs before the loop reads CamposUtilizadosNoFiltro, which is then walked
        ' from 1 to Count, so that collection is indexed from 1 here.
        parDados.funGeraWhere("", GARMETIX.Financeira.Dominio.enuCamposDoFiltro.CamposFiltroUsuario, False)

        With parDados.CamposUtilizadosNoFiltro
            For ContRegFiltro = 1 To parDados.CamposUtilizadosNoFiltro.Count
                lvFiltroRegistro = parDados.CamposUtilizadosNoFiltro(ContRegFiltro)
                ' On failure, rows already written stay stored, the old ones are already deleted,
                ' and glfFiltroCorrente keeps its previous value.
                If Not (glfFilterManagerDAO.GravaFormularioCampoValorGrade(glfFormulario.Name, parCampo.Name,
                                                                           lvFiltroRegistro.Campo.idCampo,
                                                                           lvFiltroRegistro.Conteudo,
                                                                           lvFiltroRegistro.Descricao,
                                                                           parnmConfiguracao, glfUsuario)) Then

                    Return False

                End If
            Next
        End With

        glfFiltroCorrente = parnmConfiguracao

        Return True

    End Function


    ''' <summary>
    ''' Stores which rows of a clsGridData are ticked in its first editable check-box column. A
    ''' non-editable grid returns True before touching the DAO; a grid with no such column returns
    ''' True after registration and deletion of old values.
    ''' </summary>
    Public Function FunGravarFormularioCampoValorGridData(ByVal parCampo As Object, ByVal parDados As clsGridData,
                                                          ByVal parnmConfiguracao As String) As Boolean

        Dim Rotulo As String = ""

        If parCampo Is Nothing Then
            Return True
        End If

        If parDados.Editavel = False Then
            Return True
        End If

        If Not glfFilterManagerDAO.ExisteFormularioConfiguracao(glfFormulario, parnmConfiguracao, glfUsuario) Then
            If Not funGravaFormularioConfiguracao(parnmConfiguracao) Then
                Return False
            End If
        End If

        If Not glfFilterManagerDAO.ExisteFormularioCampo(glfFormulario, parCampo.Name) Then
            If Not funGravaFormularioCampo(parCampo) Then
                Return False
            End If
        End If

        If Not glfFilterManagerDAO.ExcluiFormularioCampoValorGrade(glfFormulario.Name, parCampo.Name, parnmConfiguracao,
                                                                   glfUsuario) Then
            Return False
        End If

        With parDados

            ' Only the first editable check-box column is kept; once Rotulo is set, later columns
            ' are ignored. Example: editable check-box columns SEL at 2 and OK at 4 give Rotulo =
            ' SEL.
            For iColuna As Integer = 1 To .TotalColunas
                If .Coluna(iColuna).Editavel Then
                    If .Coluna(iColuna).TipoColuna = SULibrary.enuGridColumnType.CheckBox Then
                        If String.IsNullOrWhiteSpace(Rotulo) Then
                            Rotulo = .Coluna(iColuna).Nome
                        End If
                    End If
                End If
            Next

            If String.IsNullOrWhiteSpace(Rotulo) Then
                Return True
            End If

            ' The row position is saved and reloaded after the scan so the grid's current row
            ' survives it.
            .Dados.SaveIndex()
            .Dados.MoveFirst()
            Do While Not .Dados.EOF

                If .Dados.FieldByName(Rotulo).AsBoolean Then
                    ' Each ticked row is stored with its row Index as field id, the cell value as
                    ' content and the column name as description, the layout
                    ' FunRetornarFormularioCampoGridData reads back. Example: rows 3 and 7 ticked
                    ' in SEL give (3, True, SEL) and (7, True, SEL).
                    If Not (glfFilterManagerDAO.GravaFormularioCampoValorGrade(glfFormulario.Name, parCampo.Name,
                                                                               .Dados.Index, .Dados.FieldByName(Rotulo).Value, Rotulo,
                                                                               parnmConfiguracao, glfUsuario)) Then
                        Return False
                    End If
                End If
                .Dados.MoveNext()
            Loop

            .Dados.LoadIndex()
            glfFiltroCorrente = parnmConfiguracao

            Return True

        End With

    End Function


    ''' <summary>
    ''' Stores the selected nodes of an objCarregaArvore, keyed by its TreeView's name, in the same
    ''' value table the grids use.
    ''' </summary>
    Public Function funGravaFormularioCampoValorTreeview(ByVal parCampo As objCarregaArvore, ByVal parnmConfiguracao As String) As Boolean

        If parCampo Is Nothing Then
            Return True
        End If

        If Not glfFilterManagerDAO.ExisteFormularioConfiguracao(glfFormulario, parnmConfiguracao, glfUsuario) Then
            If Not funGravaFormularioConfiguracao(parnmConfiguracao) Then
                Return False
            End If
        End If

        If Not glfFilterManagerDAO.ExisteFormularioCampo(glfFormulario, parCampo.TreeView.Name) Then
            If Not funGravaFormularioCampo(parCampo.TreeView) Then
                Return False
            End If
        End If

        If Not glfFilterManagerDAO.ExcluiFormularioCampoValorGrade(glfFormulario.Name,
                                                                   parCampo.TreeView.Name, parnmConfiguracao, glfUsuario) Then
            Return False
        End If

        With parCampo

            .Registros.SaveIndex()
            .Registros.MoveFirst()

            Do While Not parCampo.Registros.EOF
                ' Only records flagged "S" in SELECIONADO are saved; each one's NIVEL string fills
                ' the field-id slot, with fixed content "S" and an empty description.
                If parCampo.Registros.FieldByName("SELECIONADO").AsString = "S" Then
                    If Not (glfFilterManagerDAO.GravaFormularioCampoValorGrade(glfFormulario.Name,
                                                                             parCampo.TreeView.Name, .Registros.FieldByName("NIVEL").AsString,
                                                                             "S", "", parnmConfiguracao, glfUsuario)) Then
                        ' The record position is restored on failure as well, so the tree's data
                        ' set is not left mid-scan.
                        .Registros.LoadIndex()
                        Return False
                    End If
                End If
                .Registros.MoveNext()
            Loop

            .Registros.LoadIndex()
            glfFiltroCorrente = parnmConfiguracao

            Return True

        End With


    End Function


    ''' <summary>
    ''' Writes one control's value as text. The configuration argument is declared Object and is
    ''' converted to String at run time where the DAO or funGravaFormularioConfiguracao needs it.
    ''' </summary>
    Public Function funGravaFormularioCampoValorSimples(ByVal parCampo As Object, ByVal parnmConfiguracao As Object) As Boolean

        Dim lvConteudo As String = ""

        If Not glfFilterManagerDAO.ExisteFormularioConfiguracao(glfFormulario, parnmConfiguracao, glfUsuario) Then
            If Not funGravaFormularioConfiguracao(parnmConfiguracao) Then
                Return False
            End If
        End If

        If Not glfFilterManagerDAO.ExisteFormularioCampo(glfFormulario, parCampo.Name) Then
            If Not funGravaFormularioCampo(parCampo) Then
                Return False
            End If
        End If

        ' Check and option buttons are stored as "Sim" or "Não", which the simple restore turns
        ' back into a state by comparing with "Sim"; every other control stores its Text.
        If TypeOf parCampo Is VB6CheckBox Then
            If parCampo.Value = VBRUN.CheckBoxConstants.vbChecked Then
                lvConteudo = "Sim"
            Else
                lvConteudo = "Não"
            End If
        ElseIf TypeOf parCampo Is VB6OptionButton Then
            If parCampo.Value = True Then
                lvConteudo = "Sim"
            Else
                lvConteudo = "Não"
            End If
        ElseIf TypeOf parCampo Is SUOptionButton Then
            If parCampo.Value = True Then
                lvConteudo = "Sim"
            Else
                lvConteudo = "Não"
            End If
        Else
            lvConteudo = parCampo.Text
        End If

        If Not (glfFilterManagerDAO.GravaFormularioCampoValorSimples(glfFormulario.Name, parCampo.Name, lvConteudo,
                                                                     parnmConfiguracao, glfUsuario)) Then
            Return False
        End If

        glfFiltroCorrente = parnmConfiguracao

        Return True

    End Function

    ''' <summary>
    ''' Registers the form when it is not yet known, then the named configuration for the current
    ''' user; either DAO failure returns False and stops the calling save.
    ''' </summary>
    Private Function funGravaFormularioConfiguracao(ByVal parnmConfiguracao As String) As Boolean

        If Not glfFilterManagerDAO.ExisteFormulario(glfFormulario) Then
            If Not glfFilterManagerDAO.GravaFormulario(glfFormulario) Then
                Return False
            End If
        End If

        If Not glfFilterManagerDAO.GravaFormularioConfiguracao(glfFormulario, parnmConfiguracao, glfUsuario) Then
            Return False
        End If

        Return True

    End Function

    ''' <summary>
    ''' Same form check as funGravaFormularioConfiguracao, then registers the control as a field of
    ''' the form.
    ''' </summary>
    Private Function funGravaFormularioCampo(ByVal parCampo As Object) As Boolean

        If Not glfFilterManagerDAO.ExisteFormulario(glfFormulario) Then
            If Not glfFilterManagerDAO.GravaFormulario(glfFormulario) Then
                Return False
            End If
        End If

        If Not glfFilterManagerDAO.GravaFormularioCampo(glfFormulario, parCampo) Then
            Return False
        End If

        Return True

    End Function


    ''' <summary>
    ''' The current filter name is cleared only after the DAO reports success and only when the
    ''' deleted configuration is the one in use.
    ''' </summary>
    Public Function funExcluiFiltroConfiguracao(ByVal parnmConfiguracao As String) As Boolean

        If Not glfFilterManagerDAO.ExcluiFiltroConfiguracao(glfFormulario.Name, glfUsuario, parnmConfiguracao) Then Return False
        If glfFiltroCorrente = parnmConfiguracao Then
            glfFiltroCorrente = ""
        End If

        Return True

    End Function


    ''' <summary>
    ''' Returns Nothing, not an empty container, when the DAO listing fails or an exception occurs;
    ''' an exception is also reported through supSMsgBox.
    ''' </summary>
    Public Function funListarFiltroFormulario() As clsContainer

        Dim lvFiltro As New clsContainer()

        Try
            If Not glfFilterManagerDAO.ListaFiltroFormulario(glfFormulario.Name, glfUsuario, lvFiltro) Then
                Exit Function
            End If

            funListarFiltroFormulario = lvFiltro

        Catch lvErro As Exception

            '    ERRO AO PROCESSAR FORMULÁRIO

            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

        End Try

    End Function


    ''' <summary>
    ''' Returns Val of the text of the SUMask named mskcdUG, or -1 when the form has none. Example:
    ''' text "15" gives 15; empty text gives 0, which the caller accepts as a real value.
    ''' </summary>
    Private Function funRetornaUnidadeGestora() As Integer

        Dim lvUnidadeGestora As Short = -1

        For Each lvCampoFormulario In glfFormulario.Controls6
            If TypeOf lvCampoFormulario Is SUMask Then
                If lvCampoFormulario.Name = "mskcdUG" Then
                    ' Val yields a Double narrowed to Short under Option Strict Off, so fractional
                    ' text is rounded and text beyond the Short range raises an overflow.
                    lvUnidadeGestora = Val(lvCampoFormulario.Text)
                    Exit For
                End If
            End If
        Next

        Return lvUnidadeGestora

    End Function


    ''' <summary>
    ''' For every stored name/value row, scans all form controls and assigns the value to each one
    ''' whose Name matches; rows naming controls absent from the form are ignored.
    ''' </summary>
    Public Function funRetornaFiltroFormularioCampoSimples(ByVal parnmConfiguracao As String) As Boolean

        Dim lvFiltroFormularioCampo As New clsContainer()
        Dim lvCampoFormulario As Object = Nothing

        Try

            If Not (glfFilterManagerDAO.RetornaFormularioCampoValorSimples(glfFormulario.Name, parnmConfiguracao,
                                                                           glfUsuario, lvFiltroFormularioCampo)) Then Return False

            Do While Not lvFiltroFormularioCampo.EOF

                For Each lvCampoFormulario In glfFormulario.Controls6
                    If lvCampoFormulario.Name = lvFiltroFormularioCampo.FieldByName("NOME").AsString Then
                        If TypeOf lvCampoFormulario Is VB6ComboBox Then
                            ' An empty stored value clears the combo's selection through ListIndex
                            ' -1 instead of assigning empty text.
                            If lvFiltroFormularioCampo.FieldByName("VALOR").AsString = "" Then
                                lvCampoFormulario.ListIndex = -1
                            Else
                                lvCampoFormulario.Text = lvFiltroFormularioCampo.FieldByName("VALOR").AsString
                            End If
                        ElseIf TypeOf lvCampoFormulario Is VB6TextBox Then
                            lvCampoFormulario.Text = lvFiltroFormularioCampo.FieldByName("VALOR").AsString

                        ElseIf TypeOf lvCampoFormulario Is SUMask Then

                            lvCampoFormulario.Text = lvFiltroFormularioCampo.FieldByName("VALOR").AsString
                            ' subVoltaCampo errors are swallowed so a mask that rejects its stored
                            ' text does not stop the remaining controls from being restored.
                            Try
                                subVoltaCampo(lvCampoFormulario)
                            Catch lvErroCampo As Exception
                            End Try
                        ElseIf TypeOf lvCampoFormulario Is VB6CheckBox Then
                            ' Anything but exactly "Sim", including an empty value, restores as
                            ' unchecked.
                            lvCampoFormulario.Value = If(lvFiltroFormularioCampo.FieldByName("VALOR").AsString = "Sim",
                                                          VBRUN.CheckBoxConstants.vbChecked, VBRUN.CheckBoxConstants.vbUnchecked)
                        ElseIf TypeOf lvCampoFormulario Is SUOptionButton Then
                            lvCampoFormulario.Value = (lvFiltroFormularioCampo.FieldByName("VALOR").AsString = "Sim")
                        End If
                    End If
                Next

                lvFiltroFormularioCampo.MoveNext()
            Loop

            glfFiltroCorrente = parnmConfiguracao
            Return True

        Catch lvErro As Exception
            modFuncoesMensagens.sugTrataMensagensSistema(lvErro)
            Return False
        End Try

    End Function


    ''' <summary>
    ''' Rebuilds a clsFiltro from stored grid rows by inserting each CAMPO, CONTEUDO, DESCRICAO
    ''' triple, then forces the management unit to the value on screen.
    ''' </summary>
    Public Function funRetornaFormularioCampoGrade(ByVal parCampo As Object, ByVal parDados As clsFiltro,
                                                   ByVal parnmConfiguracao As String) As Boolean

        Dim lvFiltroFormularioCampo As New clsContainer()

        Try

            If parCampo Is Nothing Then
                Return True
            End If

            If Not (glfFilterManagerDAO.RetornaFormularioCampoValorGrade(glfFormulario.Name, parCampo.Name, glfUsuario,
                                                                         parnmConfiguracao, lvFiltroFormularioCampo)) Then
                Return False
            End If

            Do While Not lvFiltroFormularioCampo.EOF

                ' Stops at the first row the filter rejects; rows inserted before it stay in
                ' parDados.
                If Not (parDados.InsereFiltroManualmente(lvFiltroFormularioCampo.FieldByName("CAMPO").AsInteger,
                                                         lvFiltroFormularioCampo.FieldByName("CONTEUDO").AsString,
                                                         lvFiltroFormularioCampo.FieldByName("DESCRICAO").AsString, False)) Then
                    Return False
                End If

                lvFiltroFormularioCampo.MoveNext()
            Loop

            'No caso de não ser mantida a unidade gestora, ela poderá ser alterada. Isso não pode ocorrer para não causar problemas de segurança.
            'Para compensar, será feito um ajuste.

            Dim Unid As Short = CShort(funRetornaUnidadeGestora())
            ' Example: mskcdUG showing 12 sets both UnidadeGestora and UnidadeGestoraTela to 12,
            ' overriding anything set during the insertions; without mskcdUG the value is -1 and
            ' both are left alone.
            If Unid >= 0 Then
                parDados.UnidadeGestora = Unid
                parDados.UnidadeGestoraTela = Unid
            End If

            glfFiltroCorrente = parnmConfiguracao
            Return True

        Catch lvErro As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
            Return False
        End Try

    End Function


    ''' <summary>
    ''' Writes saved check-box values back into a clsGridData by row index and column name, reading
    ''' the layout FunGravarFormularioCampoValorGridData writes.
    ''' </summary>
    Public Function FunRetornarFormularioCampoGridData(ByVal parCampo As Object, ByVal parDados As clsGridData,
                                                       ByVal parnmConfiguracao As String) As Boolean

        Dim lvFiltroFormularioCampo As New clsContainer()

        Try

            If parCampo Is Nothing Then
                Return True
            End If

            If Not (glfFilterManagerDAO.RetornaFormularioCampoValorGrade(glfFormulario.Name, parCampo.Name, glfUsuario,
                                                                         parnmConfiguracao, lvFiltroFormularioCampo)) Then
                Return False
            End If

            Do While Not lvFiltroFormularioCampo.EOF

                ' Rows whose saved index is not below the current row count, or whose column no
                ' longer exists, are skipped, so a changed grid is restored partly without errors.
                ' Example: with 5 rows, saved index 7 is ignored.
                If parDados.Dados.Count > lvFiltroFormularioCampo.FieldByName("CAMPO").AsInteger Then
                    If parDados.Dados.FieldExists(lvFiltroFormularioCampo.FieldByName("DESCRICAO").AsString) Then
                        parDados.Dados.Index = lvFiltroFormularioCampo.FieldByName("CAMPO").AsInteger
                        parDados.Dados.FieldByName(lvFiltroFormularioCampo.FieldByName("DESCRICAO").AsString).Value =
                            lvFiltroFormularioCampo.FieldByName("CONTEUDO").Value
                        ' Setting Dados.Index and calling AtualizaLinha refreshes the shown row;
                        ' the data set is left on the last restored row.
                        parDados.AtualizaLinha(parDados.Dados.Index)
                    End If
                End If

                lvFiltroFormularioCampo.MoveNext()
            Loop

            glfFiltroCorrente = parnmConfiguracao
            Return True

        Catch lvErro As Exception
            TratamentoExcecoes.sugRepassaMensagemExcecao(lvErro)
            Return False
        End Try

    End Function


    ''' <summary>
    ''' Marks tree records whose NIVEL matches a stored CAMPO and refreshes the tree from them;
    ''' stored levels absent from the tree are ignored.
    ''' </summary>
    Public Function funRetornaFormularioCampoTreeview(ByVal parCampo As objCarregaArvore,
                                                      ByVal parnmConfiguracao As String) As Boolean

        Dim lvFiltroFormularioCampo As New clsContainer()

        Try

            If parCampo Is Nothing Then
                Return True
            End If

            If Not (glfFilterManagerDAO.RetornaFormularioCampoValorGrade(glfFormulario.Name, parCampo.TreeView.Name, glfUsuario,
                                                                         parnmConfiguracao, lvFiltroFormularioCampo)) Then
                Return False
            End If

            ' UpdateChecks and ExpandChecked run only when at least one row was stored, so an
            ' empty configuration leaves the tree's display as it was; records already marked are
            ' not unmarked here.
            If Not (lvFiltroFormularioCampo.EOF) Then
                Do While Not lvFiltroFormularioCampo.EOF
                    If parCampo.Registros.Locate("NIVEL", lvFiltroFormularioCampo.FieldByName("CAMPO").AsString) Then
                        parCampo.Registros.FieldByName("SELECIONADO").AsString = "S"
                    End If

                    lvFiltroFormularioCampo.MoveNext()
                Loop

                parCampo.UpdateChecks(0)
                parCampo.ExpandChecked()

            End If


            glfFiltroCorrente = parnmConfiguracao
            Return True

        Catch lvErro As Exception
            modFuncoesMensagens.sugTrataMensagensSistema(lvErro)
            Return False
        End Try

    End Function


#End Region

End Class
