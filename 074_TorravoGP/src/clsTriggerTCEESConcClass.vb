' Extends a contest classification grid with two editable columns, a vacancy-situation code picked
' from a six-item value list and a CPF text, and stores them in TCEESConc_ClassificacaoGP keyed by
' ID_CONC_CLASSIFICACAO. Init appends the columns, Evento hands over the current
' ConcursoClassificado and the full list, and the grid's Fetch and CellValidate events then read
' from and write into that current object. Ler fills the object from the table, Gravar inserts,
' updates or deletes its row, and Excluir deletes it. Evento must supply the objects before any
' grid event or duplicate check runs, because those read the shared fields directly.
Imports SULibrary
Imports VBLibrary

Friend Class clsTriggerTCEESConcClass
    Implements ITriggerTCE

    ''' <summary>
    ''' Returned unchanged by HeightCamposTCE.
    ''' </summary>
    Private Const HEIGHT_CAMPOS_TCE As Short = 400
    ''' <summary>
    ''' Declared WithEvents so the Handles clauses below attach to whichever grid is assigned here.
    ''' </summary>
    Private WithEvents gridClassificados As SUControls.SUGrid
    Private WithEvents FORM_ME As VB6Form
    ''' <summary>
    ''' Column indices set in AdcionaCampoNaGrid; the grid event handlers compare Col against them
    ''' to tell the two added columns apart.
    ''' </summary>
    Private locColunaSituacaoVaga As Short
    Private locColunaNrCpfInformado As Short
    ''' <summary>
    ''' Set by Evento; classificado is also replaced by Ler, Gravar and Excluir, and grid edits
    ''' always go into the object currently held here.
    ''' </summary>
    Private classificados As List(Of ConcursoClassificado)
    Private classificado As ConcursoClassificado

    Public Function ValidarCampos() As Boolean Implements ITriggerTCE.ValidarCampos
        Return True
    End Function

    ''' <summary>
    ''' A blank situation is refused with a message and Cancel. A blank CPF is accepted. A CPF
    ''' already in use asks the user, and a "no" answer cancels the edit before the object is
    ''' touched.
    ''' </summary>
    Public Sub gridClassificados_CellValidate(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles gridClassificados.CellValidate
        Select Case Col
            Case locColunaSituacaoVaga
                If Not (String.IsNullOrWhiteSpace(Value)) Then
                    ' The cell holds one of the value-list codes "1" to "6", so CShort converts it
                    ' directly.
                    classificado.cdSituacaoVagaServidor = CShort(Value)
                Else
                    supSMsgBox("Situação Vaga Servidor não foi Informado.", vbExclamation + vbOKOnly)
                    Cancel = True
                End If
            Case locColunaNrCpfInformado
                ' Blank entries skip the duplicate search entirely.
                If Not Trim(Value) = "" AndAlso ExisteCPFinformado(Value, CShort(Row)) Then
                    If supFMsgBox("CPF-TCE/ES já existe, deseja duplicar o mesmo código?", vbYesNo + vbQuestion, 0) <> vbYes Then
                        Cancel = True
                        Exit Sub
                    End If
                End If
                ' Reached for blank values and for duplicates the user confirmed.
                classificado.NR_CPF_INFORMADO = Value
        End Select
    End Sub

    ''' <summary>
    ''' Searches the in-memory list first and only queries the database when no match is found
    ''' there; parValue is trimmed and upper-cased before comparing.
    ''' </summary>
    Private Function ExisteCPFinformado(ByVal parValue As String, ByVal parRow As Short) As Boolean

        Dim valorcolunaRow As String = parValue.Trim().ToUpper()
        ' Entries with an empty CPF are filtered out first so ToUpper is never called on Nothing.
        ' The reference test excludes the object being edited. Example: typing " abc " matches
        ' another entry holding "abc", since both become "ABC".
        Dim existeNaPeldroneSelecionada As Boolean = classificados.Where(Function(c) Not String.IsNullOrWhiteSpace(c.NR_CPF_INFORMADO)) _
                                                                  .ToList().Exists(Function(c) c IsNot classificado AndAlso
                                                                                               c.NR_CPF_INFORMADO.ToUpper() = valorcolunaRow)

        If Not existeNaPeldroneSelecionada Then
            ' Quotes are doubled before the value goes into the SQL text. The current ID is
            ' excluded so the row already saved for this classification does not count as a
            ' duplicate.
            existeNaPeldroneSelecionada = supExisteSQL(String.Format("
Select TOP 1 1 
From TCEESConc_ClassificacaoGP
Where UPPER(NR_CPF_INFORMADO) = '{0}'
  And ID_CONC_CLASSIFICACAO <> {1}",
                                                         Replace(valorcolunaRow.Trim().ToUpper(), "'", "''"),
                                                         classificado.ID),
                                                     512,
                                                     modComum.glbDatabaseEmpresaODBC)
        End If

        Return existeNaPeldroneSelecionada

    End Function

    Public Sub gridClassificados_Fetch(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String) Handles gridClassificados.Fetch
        Select Case Col
            Case locColunaSituacaoVaga
                ' A code of 0 means no situation chosen and is shown as an empty cell.
                Value = CStr(CInt(classificado.cdSituacaoVagaServidor))
                If Value = "0" Then
                    Value = ""
                End If
            Case locColunaNrCpfInformado
                Value = classificado.NR_CPF_INFORMADO
        End Select
    End Sub

    Private Function ITriggerTCE_Critica(ByVal parParametros As SULibrary.clsContainer) As Boolean Implements ITriggerTCE.Critica
        Return True
    End Function

    Private Sub AdcionaCampoNaGrid(ByVal parForm As VB6Form)

        ' The target grid is looked up by its control name on the form.
        gridClassificados = parForm.Controls6.Item("trgClassificados")
        ' Columns are appended after the existing ones. With 5 existing columns the situation
        ' column becomes 6 and the CPF column 7.
        locColunaSituacaoVaga = gridClassificados.Columns + 1
        gridClassificados.Columns = locColunaSituacaoVaga
        gridClassificados.ColumnDataType(locColunaSituacaoVaga) = SUControls.SUGridColumnDataType.dtINT
        gridClassificados.ColumnName(locColunaSituacaoVaga) = "Situação Vaga Servidor"
        gridClassificados.ColumnButton(locColunaSituacaoVaga) = False
        gridClassificados.ColumnEditable(locColunaSituacaoVaga) = True
        gridClassificados.ColumnType(locColunaSituacaoVaga) = SUControls.SUGridColumnType.gcVLIST
        gridClassificados.VListColumn = locColunaSituacaoVaga
        gridClassificados.ColumnWidth(locColunaSituacaoVaga) = 55
        gridClassificados.ColumnAlign(locColunaSituacaoVaga) = SUControls.SUGridAlignment.gcLEFT_CENTER
        gridClassificados.ColumnHeaderAlign(locColunaSituacaoVaga) = SUControls.SUGridAlignment.gcLEFT_CENTER


        ' Each VListData entry is the code that CellValidate receives, and VListText is the label
        ' the user sees.
        gridClassificados.VListStyle = 17
        gridClassificados.VListData(1) = "1"
        gridClassificados.VListText(1) = "1-Ocupada pelo efetivo exercício"
        gridClassificados.VListData(2) = "2"
        gridClassificados.VListText(2) = "2-Reservada por nomeação"
        gridClassificados.VListData(3) = "3"
        gridClassificados.VListText(3) = "3-Reservada por decisão judicial"
        gridClassificados.VListData(4) = "4"
        gridClassificados.VListText(4) = "4-Liberada por desistência de posse ou exercício"
        gridClassificados.VListData(5) = "5"
        gridClassificados.VListText(5) = "5-Liberada por reposicionamento"
        gridClassificados.VListData(6) = "6"
        gridClassificados.VListText(6) = "6-Liberada por vacância (exoneração, aposentadoria, etc.)"

        ' Computed after the situation column is added, so the CPF column always lands immediately
        ' after it.
        locColunaNrCpfInformado = gridClassificados.Columns + 1
        gridClassificados.Columns = locColunaNrCpfInformado
        gridClassificados.ColumnDataType(locColunaNrCpfInformado) = SUControls.SUGridColumnDataType.dtINT
        gridClassificados.ColumnName(locColunaNrCpfInformado) = "CPF-TCE/ES"
        gridClassificados.ColumnButton(locColunaNrCpfInformado) = False
        gridClassificados.ColumnEditable(locColunaNrCpfInformado) = True
        gridClassificados.ColumnAlign(locColunaNrCpfInformado) = SUControls.SUGridAlignment.gcLEFT_CENTER
        gridClassificados.ColumnHeaderAlign(locColunaNrCpfInformado) = SUControls.SUGridAlignment.gcLEFT_CENTER
        gridClassificados.ColumnWidth(locColunaNrCpfInformado) = 15
        ' Entries are limited to 11 characters, and the empty mask leaves input unformatted.
        gridClassificados.ColumnLength(locColunaNrCpfInformado) = 11
        gridClassificados.ColumnMask(locColunaNrCpfInformado) = ""
    End Sub

    ''' <summary>
    ''' Must run before any grid event, because assigning the WithEvents field is what connects the
    ''' handlers.
    ''' </summary>
    Private Sub ITriggerTCE_Init(ByRef parForm As VB6Form) Implements ITriggerTCE.Init
        FORM_ME = parForm
        gridClassificados = parForm.Controls6.Item("trgClassificados")
        AdcionaCampoNaGrid(parForm)
    End Sub

    Private Function ITriggerTCE_HeightCamposTCE() As Short Implements ITriggerTCE.HeightCamposTCE
        Return HEIGHT_CAMPOS_TCE
    End Function

    Private Sub ITriggerTCE_Ler(ByVal parParametros As SULibrary.clsContainer) Implements ITriggerTCE.Ler
        Dim locContainer As New SULibrary.clsContainer

        ' The incoming object is kept, and its two TCE fields are overwritten with the stored
        ' values.
        classificado = parParametros.Fields("objClassificado").AsObject

        ' The ID is formatted straight into the SQL as a number.
        Dim SQL As String = String.Format("
Select
    SITUACAO_VAGA_SERVIDOR,
    NR_CPF_INFORMADO
From TCEESConc_ClassificacaoGP 
Where ID_CONC_CLASSIFICACAO = {0}", classificado.ID)
        locContainer.LoadFromSQL(SQL, modComum.glbDatabaseEmpresaODBC, 0, False)

        classificado.cdSituacaoVagaServidor = CShort(locContainer.Fields("SITUACAO_VAGA_SERVIDOR").AsInteger)
        classificado.NR_CPF_INFORMADO = locContainer.Fields("NR_CPF_INFORMADO").AsString
    End Sub

    Public Sub Evento(ByVal parParametros As SULibrary.clsContainer) Implements ITriggerTCE.Evento
        ' Only this event name is acted on, and every other event is ignored.
        If parParametros.Fields("Evento").AsString = "InformarObjetosParaTrigger" Then
            classificado = parParametros.Fields("objClassificado").AsObject
            classificados = parParametros.Fields("objListaClassificados").AsObject
        End If
    End Sub

    Private Sub Insert(ByVal classificado As ConcursoClassificado)
        ' The CPF is quoted with its apostrophes doubled, while the situation code and ID go in
        ' unquoted as numbers.
        funExecutaSQLEx(String.Format("
INSERT INTO TCEESConc_ClassificacaoGP(
    NR_CPF_INFORMADO, 
    SITUACAO_VAGA_SERVIDOR, 
    ID_CONC_CLASSIFICACAO)
VALUES(
    '{0}',
    {1},
    {2}
)",
                                       Replace(classificado.NR_CPF_INFORMADO, "'", "''"),
                                       classificado.cdSituacaoVagaServidor,
                                       classificado.ID),
                                       512,
                                       modComum.glbDatabaseEmpresaODBC
        )
    End Sub

    Private Sub Update(ByVal classificado As ConcursoClassificado)
        funExecutaSQLEx(String.Format("
UPDATE TCEESConc_ClassificacaoGP SET 
    NR_CPF_INFORMADO = '{0}',
    SITUACAO_VAGA_SERVIDOR = {1}
WHERE ID_CONC_CLASSIFICACAO = {2}",
                                       Replace(classificado.NR_CPF_INFORMADO, "'", "''"),
                                       classificado.cdSituacaoVagaServidor,
                                       classificado.ID),
                                       512,
                                       modComum.glbDatabaseEmpresaODBC)
    End Sub


    ''' <summary>
    ''' Chooses among delete, insert and update for the row of the current classification, and
    ''' returns True on every path.
    ''' </summary>
    Private Function ITriggerTCE_Gravar(ByVal parIncluir As Boolean, ByVal parParametros As SULibrary.clsContainer) As Boolean Implements ITriggerTCE.Gravar
        ' MoveFirst makes Fields read the container's first record.
        parParametros.MoveFirst()
        classificado = parParametros.Fields("objClassificado").AsObject

        ' When both fields are empty, any stored row is removed, so clearing a grid line leaves no
        ' record behind.
        If classificado.cdSituacaoVagaServidor = 0 AndAlso String.IsNullOrWhiteSpace(classificado.NR_CPF_INFORMADO) Then
            Delete(CInt(classificado.ID))
            Return True
        End If

        ' The caller's parIncluir is replaced by an existence check, so insert versus update
        ' depends only on whether a row with this ID already exists.
        parIncluir = Not supExisteSQL(String.Format("
Select TOP 1 1 
From TCEESConc_ClassificacaoGP 
Where ID_CONC_CLASSIFICACAO = {0}", classificado.ID),
                                       512,
                                       modComum.glbDatabaseEmpresaODBC
                                      )


        If parIncluir Then
            Insert(classificado)
        Else
            Update(classificado)
        End If
        Return True
    End Function

    Private Function ITriggerTCE_Excluir(ByVal parParametros As SULibrary.clsContainer) As Boolean Implements ITriggerTCE.Excluir
        Try
            classificado = parParametros.Fields("objClassificado").AsObject
            ' Returns Delete's result, which is always True.
            Return Delete(CInt(classificado.ID))
        Finally
            ' The Finally resets the mouse pointer even when reading the container or deleting
            ' throws.
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End Try

    End Function

    ''' <summary>
    ''' Shared because it uses only its argument. It returns True whatever the statement affected.
    ''' </summary>
    Private Shared Function Delete(ByVal idCONCClassificacao As Integer) As Boolean
        funExecutaSQLEx(String.Format("
DELETE FROM TCEESConc_ClassificacaoGP
WHERE ID_CONC_CLASSIFICACAO = {0}",
                                     idCONCClassificacao),
                                     512,
                                     modComum.glbDatabaseEmpresaODBC)

        Return True
    End Function


    Private Sub ITriggerTCE_LimparForm() Implements ITriggerTCE.LimparForm

    End Sub

    ''' <summary>
    ''' Together with the members below, it returns a fixed value and adds no checks to the host
    ''' form.
    ''' </summary>
    Public Function PodeInserirExcluirLinhaNoGrid(ByVal grid As SUControls.SUGrid) As Boolean Implements ITriggerTCE.PodeInserirExcluirLinhaNoGrid
        Return True
    End Function

    Public Function CriticaExcluir(ByVal parParametros As SULibrary.clsContainer) As Boolean Implements ITriggerTCE.CriticaExcluir
        Return True
    End Function

    Public Function CarregaSituacaoIntervalos(ByVal parIntervalos As SULibrary.clsContainer) As Boolean Implements ITriggerTCE.CarregaSituacaoIntervalos
        Return True
    End Function

    Public Function BuscaTipoAfastamentoTela() As Integer Implements ITriggerTCE.BuscaTipoAfastamentoTela
        Return 0
    End Function

End Class
