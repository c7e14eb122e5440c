' Screen logic for a legal-act movement form. It presets the entry mode and act type from
' glbDocumentoLegal and copies a legal document's data into the glfMovimento row array. It then
' locks the filter controls and takes one of three loading paths, and it creates and drops
' work-database tables named by glfNomeTabela and glfNomeTabela2; trgDataControl_RowDelete deletes
' rows from the first of these. The globals glbParametro and glbItemSelect are reused as scratch
' values of different kinds across these methods and the lookup dialog. The trgDocumento handlers
' back a grid of document types with glfTipoDocumento, read from index 1 to its upper bound, and
' refuse codes that are repeated or not registered.
Imports System.Windows.Forms

Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic.ControlChars

Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6ArrayMethods
Imports VBLibrary.VB6VariantMethods
Imports VBLibrary.ConstantsEnumerations
Imports VBLibrary.Misc.DAO.ConstantsEnumerations
Imports SULibrary.modSULIB
Imports SULibrary.modSUGRID
Imports SULibrary.modSUSQL


Partial Public Class clrMovimentoAtoLegal : Inherits SULibrary.SUControlador


    ''' <summary>
    ''' Puts the screen in occurrence mode for the act and document types held in glbDocumentoLegal.
    ''' It then finds the effectiveness types tied to that act type and either fills in the only
    ''' match or sends a key to the form when there are several.
    ''' </summary>
    Private Sub PosicionaTelaTipoMovimento()

        optOcorrencia.Value = True

        optMatricula.Value = False
        optGeraSeleciona.Value = False


        ' Indexes 4, 11, 13 and 14 are the same slots that PreencheDocumentoLegal fills in
        ' glfMovimento from glbDocumentoLegal; here their grid columns get style 8210 and lose
        ' their help buttons.
        trgMovimento.ColumnStyle(4) = 8210
        trgMovimento.ColumnStyle(11) = 8210
        trgMovimento.ColumnStyle(13) = 8210
        trgMovimento.ColumnStyle(14) = 8210

        trgMovimento.Column(4).HelpButton = False
        trgMovimento.Column(11).HelpButton = False
        trgMovimento.Column(13).HelpButton = False
        trgMovimento.Column(14).HelpButton = False

        mskcdTipoAto.Text = glbDocumentoLegal.TipoMovimento
        mskcdTipoDocumento.Text = glbDocumentoLegal.TipoDocumento

        Dim sql As String = "SELECT * FROM TipoEfetividade WHERE cdTipoEfetividade > 0 "

        '--> Restringe a efetividade ao tipo de ato
        glbParametro = " AND SUBSTRING(CAST(cdIntegracao AS VARCHAR),1,1) = '"
        ' glfSqlTipoMov keeps the filter fragment for later effectiveness lookups. It compares
        ' only the first character of cdIntegracao: act type "03" gives Val 3, so the fragment
        ' ends in = '3' and keeps codes whose integration code starts with 3.
        glfSqlTipoMov = glbParametro & Val(mskcdTipoAto.Text) & "'"

        sql = sql & glbParametro & Val(mskcdTipoAto.Text) & "'"
        sql = sql & " ORDER BY cdTipoEfetividade"


        Dim rs As DAORecordset

        '--------------------------------------------------------------
        If supCreateRecordset(sql, _
                              0, _
                              glbDataBaseEmpresa, _
                              glbDatabaseEmpresaODBC, _
                              dbRecordsetTypeSnapshot, _
                              glbPlataforma, _
                              rs) Then

            ' glbParametro, just used as a SQL string, now serves as a found flag, and
            ' glbItemSelect holds the row count.
            glbParametro = False
            glbItemSelect = 0
            Dim pcdTipoEfetividade As String = ""
            If Not rs.EOF Then
                glbParametro = True
                glbItemSelect = rs.RecordCount()

                ' Only the first record's code is read; it is used only when it is the sole match.
                pcdTipoEfetividade = rs![cdtipoEfetividade].Value
            End If

            rs.Close()

            If glbParametro Then


                If glbItemSelect > 1 Then
                    ' Several candidates: Ctrl+F2 is queued to the form instead of choosing one,
                    ' and SendKeys with False does not wait for it to be handled.
                    SendKeys("^{F2}", False)
                Else
                    ' Exactly one candidate: it is filled in directly and two TABs move focus two
                    ' controls on.
                    mskcdTipoEfetividade.Text = pcdTipoEfetividade
                    SendKeys("{TAB}", False)
                    SendKeys("{TAB}", False)
                End If
            Else
                ' No effectiveness type for this act type, so the stored filter is cleared and
                ' later lookups are not restricted by it.
                glfSqlTipoMov = ""
            End If


        End If

    End Sub

    ''' <summary>
    ''' Fills row pLinha of glfMovimento (first index is the column slot, second the row) with the
    ''' document in glbDocumentoLegal, adding descriptions and, when a number is set, the matching
    ''' DocumentoLegal data.
    ''' </summary>
    Private Sub PreencheDocumentoLegal(ByVal pLinha)

        glfMovimento(4, pLinha) = glbDocumentoLegal.TipoMovimento
        glfMovimento(5, pLinha) = BuscaDescricao("AtoTipoMovimento", _
                                                 glbDocumentoLegal.TipoMovimento, _
                                                 "cdTipoMovimentoAto", "DsTipoMovimentoAto", "")

        glfMovimento(11, pLinha) = glbDocumentoLegal.TipoDocumento
        glfMovimento(12, pLinha) = BuscaDescricao("TipoDocumentoLegal", _
                                                  glbDocumentoLegal.TipoDocumento, _
                                                  "CdTipoDocumentoLegal", "DsTipoDocumentoLegal", "")

        glfMovimento(13, pLinha) = glbDocumentoLegal.Ano

        '--> Pode haver mais de um com o mesmo numero, pois tem o campo ocorrencia
        glfMovimento(14, pLinha) = glbDocumentoLegal.Numero

        Dim rs As DAORecordset

        '--> Pode haver mais de um com o msm numero, pois possui o campo ocorrencia

        If glbDocumentoLegal.Numero <> "" Then

            ' The number passes through supDuplicaAspas so quotes inside it stay within the "..."
            ' literal; only the first matching record is copied.
            If supCreateRecordset(String.Format("SELECT *  
                     FROM DocumentoLegal 
                    WHERE CdTipoDocumentoLegal = {0}
                      AND DtAnoDocumentoLegal  = {1} 
                      AND NrDocumentoLegal     LIKE ""{2}""", glbDocumentoLegal.TipoDocumento, glbDocumentoLegal.Ano, supDuplicaAspas(glbDocumentoLegal.Numero)), _
                    128, _
                    glbDataBaseEmpresa, _
                    glbDatabaseEmpresaODBC, _
                    dbRecordsetTypeSnapshot, _
                    glbPlataforma, _
                    rs) Then

                If Not rs.EOF Then
                    glfMovimento(16, pLinha) = rs![DsDocumentoLegal].Value
                    glfMovimento(26, pLinha) = rs![CdFundamentacaoLegal].Value
                    ' Both dates are stored in the array as dd/mm/yyyy text.
                    glfMovimento(17, pLinha) = Format6(rs![DtEmissao].Value, "dd/mm/yyyy", 0, 0)
                    glfMovimento(18, pLinha) = Format6(rs![dtPublicacao].Value, "dd/mm/yyyy", 0, 0)

                    ' glbItemSelect is only a scratch holder for the publication-type description
                    ' here.
                    glbItemSelect = ""
                    glbItemSelect = BuscaDescricao("TipoPublicacao", _
                                                   rs![CdTipoPublicacao].Value, _
                                                   "CdTipoPublicacao", "DsTipoPublicacao", "")

                    ' Code and description are joined and cut to 20 characters: code 2 with
                    ' "Jornal Local" gives "2-Jornal Local" (14 chars, kept whole), while a longer
                    ' description is truncated.
                    glfMovimento(20, pLinha) = Mid(rs![CdTipoPublicacao].Value & "-" & glbItemSelect, 1, 20)
                    ' Stored as official year, a slash, then the official number.
                    glfMovimento(21, pLinha) = rs![DtAnoOficial].Value & "/" & rs![NrOficial].Value

                End If
                rs.Close()

            End If
        End If

    End Sub

    ''' <summary>
    ''' Locks the selection controls and loads data for the chosen mode: one employee, a generated
    ''' group in a work table, or an empty occurrence grid with one blank row.
    ''' </summary>
    Private Sub ReabreArquivo()

        DoEvents6()

        If optGeraSeleciona.Value Then
            ' Defaults apply only when generating from a selection with chkGera unchecked:
            ' occurrence 999, and glbDtRef for a start date that is empty or not a valid date.
            If Not chkGera.Value = 1 Then


                If msknrOcor.Text = "" Then
                    msknrOcor.Text = "999"
                End If
                '--> Data Movimento Reajuste
                If mskdtInicioMovto.Text <> "" Then
                    If Not IsDate6(mskdtInicioMovto.FormattedText) Then
                        mskdtInicioMovto.Text = glbDtRef
                    End If
                Else
                    mskdtInicioMovto.Text = glbDtRef
                End If


                If mskDtInicioValidade.Text <> "" Then
                    If Not IsDate6(mskDtInicioValidade.FormattedText) Then
                        mskDtInicioValidade.Text = glbDtRef
                    End If
                Else
                    mskDtInicioValidade.Text = glbDtRef
                End If
            End If

        End If


        ' The hourglass set here is reset at the end of the method.
        Screen6.MousePointer = vbHourglass
        '---------------------------------------------------------------------------


        chkGera.Enabled = False


        ' These controls are disabled here and this method never re-enables them, so the criteria
        ' stay fixed after loading.
        optMatricula.Enabled = False


        txtNmFuncionario.Enabled = False
        txtCdMatricula.Enabled = False
        mskSqContrato.Enabled = False
        CmdBotaoConsultaEspecifica.Enabled = False

        chkTodasVencidas.Enabled = False
        optGeraSeleciona.Enabled = False
        optOcorrencia.Enabled = False
        mskcdTipoAto.Enabled = False
        mskcdTipoEfetividade.Enabled = False
        mskDtInicioValidade.Enabled = False
        mskDtFinalValidade.Enabled = False
        mskcdTipoDocumento.Enabled = False
        msknrOcor.Enabled = False
        mskdtInicioMovto.Enabled = False

        ' Exactly one branch runs: matrícula mode, generate/select mode, or otherwise occurrence
        ' mode.
        If optMatricula.Value Then

            '-----> Monta funcionario da tela , pode ter quantidade ilimitada
            FuncionarioEspecifico()


        ElseIf optGeraSeleciona.Value Then

            '--> Apresenta mensagem
            If supAmbienteDesktop() Then
                ' The notice panel is shown and hidden again right away, and only in the desktop
                ' environment.
                pnlAviso.Caption = "Aguarde... "
                pnlAviso.Visible = True
                pnlAviso.Visible = False
            End If

            '--> Monta tudos os funcionarios em tabela temporaria
            FuncionarioGeralTabela()

            cmdCancelaProcesso.Visible = False


        Else

            'REDIMENSIONSAR ARRAY
            ReDim glfMovimento(31, 0)
            ' Occurrence mode starts from emptied arrays: glfMovimento keeps column slots 0 to 31
            ' with a single row slot 0, ArrayAnterior gets the same shape, and IncluiNovaLinha
            ' adds the blank entry row.
            ReDim glfDtInicioValidade(0)
            ReDim glfDtFimValidade(0)

            ReDim ArrayAnterior(31, 0)
            '--> inclui linha em branco
            IncluiNovaLinha()

            ' Save is enabled only as far as supPermiteGravacao allows for this form.
            sbbButtonBar.Buttons.Item("Grava").Enabled = supPermiteGravacao(Me.Form, False, False)

            ' The grid row count is the upper bound of the row dimension, so row slot 0 is not
            ' counted as a row.
            trgMovimento.Rows = UBound6(glfMovimento, 2)
            If UBound6(glfMovimento, 2) > 0 Then
                supTGPosicionaUltimaLinha(trgMovimento)

            End If

            ' The legal-act button is offered only in occurrence mode.
            cmdAtoLegal.Visible = True
            cmdAtoLegal.Enabled = True

        End If

        Screen6.MousePointer = vbDefault

    End Sub

    '------------------------------------------------------------------------------------------
    Private Function TabelaTempCria() As Short

        Dim sql As String

        ' Returns -1 when both statements run and 0 when adding the key fails or a runtime error
        ' occurs. Resume Next carries on at the statement after the failing one, so later steps
        ' still run after an error.
        TabelaTempCria = -1

        On Error GoTo Erro_Tabela

        ' The table name comes from glfNomeTabela; every key column is declared NOT NULL, which
        ' the primary key added below requires.
        sql = String.Format("CREATE TABLE [dbo].[{0}] 
                            (
                               [cdMatricula]          [int] NOT NULL, 
                               [sqContrato]           [smallint] NOT NULL, 
                               [sequencia]            [int] NOT NULL, 
                               [nmFuncionario]        [varchar] (50), 
                               [cdTipoMovimentoAto]   [smallint] NOT NULL, 
                               [dsTipoMovimentoAto]   [varchar] (50), 
                               [cdTipoEfetividade]    [smallint] NOT NULL, 
                               [dsTipoEfetividade]    [varchar] (50), 
                               [dtInicioValidade]     [datetime] not NULL, 
                               [sqMovimento]          [int] NOT NULL, 
                               [cdReferencia]         [varchar] (50), 
                               [dtFinalValidade]      [datetime] , 
                               [NrOcorrencia]         [smallint], 
                               [CdTipoDocumentoLegal] [SMALLINT], 
                               [dsTipoDocumentoLegal] [varchar] (50), 
                               [DtAnoDocumentoLegal]  [SMALLINT], 
                               [NrDocumentoLegal]     [varchar] (20), 
                               [TipoAto]              [smallint], 
                               [DsAtoPessoal]         [varchar] (50), 
                               [dtEmissao]            [datetime], 
                               [dtPublicacao]         [datetime], 
                               [Fundamento]           [varchar] (50), 
                               [TipoPublicacao]       [varchar] (50), 
                               [nrOficial]            [varchar] (50), 
                               [dsAtoLegal]           [varchar] (255), 
                               [FatoGerador]          [varchar] (255)
                            ) ", glfNomeTabela)

        If Not supCreateRecordset(sql, _
                                    0, _
                                    glbDatabaseWork, _
                                    glbDataBaseWorkODBC, _
                                    dbRecordsetTypeTable, _
                                     glbPlataforma) Then
            Exit Function
        End If


        ' A row is unique by matrícula, contract, sequence, act type, effectiveness type, validity
        ' start and movement sequence. The constraint is named PK_ plus the table name, so each
        ' work table gets its own name.
        sql = String.Format("ALTER TABLE {0} WITH NOCHECK ADD
                        CONSTRAINT PK_{1} PRIMARY KEY CLUSTERED 
                        (cdMatricula,sqContrato,sequencia,cdTipoMovimentoAto,cdTipoEfetividade,dtInicioValidade,sqMovimento)", glfNomeTabela, glfNomeTabela)

        If Not supCreateRecordset(sql, _
                                    0, _
                                    glbDatabaseWork, _
                                    glbDataBaseWorkODBC, _
                                    dbRecordsetTypeTable, _
                                    glbPlataforma) Then
            TabelaTempCria = 0

        End If

        Exit Function


Erro_Tabela:
        TabelaTempCria = 0
        Resume Next

    End Function


    ''' <summary>
    ''' Drops both work tables; the empty If blocks discard failures, so a table that is already
    ''' gone does not stop the second drop.
    ''' </summary>
    Private Sub TabelaTempDestroi()


        Dim sql As String

        '----> Drop tabela
        sql = String.Format("DROP TABLE {0}", glfNomeTabela)
        If Not supCreateRecordset(sql, _
                                    128, _
                                    glbDatabaseWork, _
                                    glbDataBaseWorkODBC, _
                                    dbRecordsetTypeTable, _
                                    glbPlataforma) Then

        End If

        '----> Drop tabela/ trigger
        sql = String.Format("DROP TABLE {0}", glfNomeTabela2)
        If Not supCreateRecordset(sql, _
                                    128, _
                                    glbDatabaseWork, _
                                    glbDataBaseWorkODBC, _
                                    dbRecordsetTypeTable, _
                                    glbPlataforma) Then

        End If

    End Sub


    ''' <summary>
    ''' Forwards the event to supTGCellChange and reports any error through supTrataErro.
    ''' </summary>
    Public Sub trgDataControl_CellChange()

        On Error GoTo Erro_supTGFiltroAlteraPesquisa
        supTGCellChange(trgDataControl)

        Exit Sub

Erro_supTGFiltroAlteraPesquisa:
        supTrataErro(Err, Nothing)

    End Sub

    ''' <summary>
    ''' Deletes the current grid row from the work table. The key comes from the grid's current
    ''' column texts (1, 2, 6, 8, 11, 13, 14, 4), not from the Row argument.
    ''' </summary>
    Public Sub trgDataControl_RowDelete(ByVal Row As Integer)

        Dim sql As String

        On Error GoTo Erro_Delete

        Me.CursorWait()


        '----> Deleta item selecionado
        sql = String.Format("DELETE FROM {0}
                            WHERE cdMatricula          = {1}
                              AND sqContrato           = {2}
                              AND cdTipoEfetividade    = {3}
                              AND dtInicioValidade     = #{4}#
                              AND cdTipoDocumentoLegal = {5}
                              AND DtAnoDocumentoLegal  = {6}
                              AND nrDocumentoLegal     LIKE ""{7}""
                              AND TipoAto              = {8}", _
                              glfNomeTabela, _
                              trgDataControl.ColumnText(1), _
                              trgDataControl.ColumnText(2), _
                              trgDataControl.ColumnText(6), _
                              Format6(trgDataControl.ColumnText(8), "mm/dd/yyyy", 0, 0), _
                              trgDataControl.ColumnText(11), _
                              trgDataControl.ColumnText(13), _
                              supDuplicaAspas(trgDataControl.ColumnText(14)), _
                              trgDataControl.ColumnText(4))

        ' Column 8's date is rewritten as mm/dd/yyyy between # signs, the date literal form this
        ' query uses, and the document number has its quotes doubled for the "..." literal.
        If Not supCreateRecordset(sql, _
                                    128, _
                                    glbDatabaseWork, _
                                    glbDataBaseWorkODBC, _
                                    dbRecordsetTypeTable, _
                                    glbPlataforma) Then
            ' MontaGrid runs only when supCreateRecordset returns False.
            MontaGrid()

        End If
        Me.CursorDefault()
        Exit Sub

Erro_Delete:
        supTrataErro(Err, Nothing)

    End Sub

    ''' <summary>
    ''' Checks the fields of trgMovimento when a trgDataControl cell is validated; Cancel is left as
    ''' passed on both branches.
    ''' </summary>
    Public Sub trgDataControl_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles trgDataControl.CellValidate

        On Error GoTo Erro_supTGDataRow

        If Not supValidaCampo(Me.trgMovimento) Then

            Exit Sub
        End If



        Exit Sub


Erro_supTGDataRow:
        supTrataErro(Err, Nothing)

    End Sub

    Public Sub trgDocumento_CellChange()
        On Error GoTo Erro_supTGCellChange

        supTGCellChange(trgDocumento)

        Exit Sub

Erro_supTGCellChange:
        supTrataErro(Err, Nothing)

    End Sub

    ''' <summary>
    ''' Column 2 holds the description filled by lookup, so a click there moves the cursor to the
    ''' code column 1.
    ''' </summary>
    Public Sub trgDocumento_Click()

        On Error GoTo Erro_supTGClick


        If trgDocumento.ColumnIndex = 2 Then
            trgDocumento.ColumnIndex = 1
        End If

        Exit Sub

Erro_supTGClick:
        supTrataErro(Err, Nothing)

    End Sub

    ''' <summary>
    ''' Opens the document-type lookup: the globals set here describe the table, columns, return
    ''' field and query that supConsultaTabela reads.
    ''' </summary>
    Public Sub trgDocumento_ButtonClick()
        On Error GoTo Erro_supTGButtonClick

        glbNomeDatabase = ""
        glbConnect = glbDatabaseEmpresaODBC.Connect

        glbTituloConsulta = "Tipo Documento "
        glbNomeTabela = "TipoDocumentoLegal"
        glbCampo = "[cdTipoDocumentoLegal] [DsTipoDocumentoLegal]"
        glbNomeColunas = "[Código] [Descrição]"
        glbRetorno = "cdTipoDocumentoLegal"
        glbSQL = "SELECT * 
                        FROM TipoDocumentoLegal
                    ORDER BY DsTipoDocumentoLegal"


        supConsultaTabela("", Nothing)
        ' Both lookup parameters are reset to "0" once the dialog returns.
        glbParametro = "0"
        glbParametro1 = "0"

        ' A non-empty glbItemSelect means a code was picked; it is written into the current cell,
        ' TAB moves on, and glbItemSelect is reset to Null6 so a later check does not reuse the
        ' pick.
        If glbItemSelect <> "" Then
            supTGItemSelect(trgDocumento)
            SendKeys("{TAB}", False)
            glbItemSelect = Null6
        End If


        Exit Sub
Erro_supTGButtonClick:
        supTrataErro(Err, Nothing)

    End Sub


    Public Sub trgDocumento_ColumnChange()
        On Error GoTo Erro_supTGColumnChange

        ' With no rows in glfTipoDocumento there is nothing to redirect.
        If UBound6(Me.glfTipoDocumento, 1) = 0 Then
            Exit Sub
        End If


        ' Column 3 is skipped by moving the cursor back to column 2.
        If trgDocumento.ColumnIndex = 3 Then
            trgDocumento.ColumnIndex = 2
        End If


        Exit Sub

Erro_supTGColumnChange:
        supTrataErro(Err, Nothing)


    End Sub

    ''' <summary>
    ''' Supplies cell text on demand: Row indexes glfTipoDocumento directly, column 1 gets the
    ''' trimmed code and column 2 the description; any other column keeps Value as passed.
    ''' </summary>
    Public Sub trgDocumento_Fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String) Handles trgDocumento.Fetch
        On Error GoTo Erro_supTGDataFetch

        Select Case col
            Case 1
                Value = Trim(Me.glfTipoDocumento(Row).campo1)

            Case 2
                Value = Me.glfTipoDocumento(Row).campo2

        End Select

        Exit Sub

Erro_supTGDataFetch:
        supTrataErro(Err, Nothing)
    End Sub

    Public Sub trgDocumento_Enter()

        On Error GoTo Erro_supTGGotFocus

        ' On focus the grid also switches ocxTab1 to tab 2.
        supTGGotFocus(trgDocumento)

        '--> Troca Tab momentaneo
        TrocaTab(ocxTab1, 2)

        Exit Sub

Erro_supTGGotFocus:
        supTrataErro(Err, Nothing)


    End Sub


    Public Sub trgDocumento_RowInsert(ByVal Row As Integer)

        On Error GoTo Erro_supTGRowInsert

        ' Row insertion and deletion are left to IncluiNovaLinhaTipoDocumento and
        ' ExcluiLinhaTipoDocumento.
        IncluiNovaLinhaTipoDocumento()

        Exit Sub

Erro_supTGRowInsert:
        supTrataErro(Err, Nothing)

    End Sub

    Public Sub trgDocumento_RowDelete(ByVal Row As Integer)

        On Error GoTo Erro_supTGRowDelete

        ExcluiLinhaTipoDocumento()

        Exit Sub

Erro_supTGRowDelete:
        supTrataErro(Err, Nothing)

    End Sub

    Public Sub trgDocumento_KeyPress(ByRef KeyAscii As Short)

        On Error GoTo Erro_supTGKeyPress

        supTGKeyPress(trgDocumento, KeyAscii)

        Exit Sub

Erro_supTGKeyPress:
        supTrataErro(Err, Nothing)

    End Sub

    Public Sub trgDocumento_Leave()

        On Error GoTo Erro_supTGLost

        ' When supTGLostFocus reports 1, supVoltaCampo sends focus back to the grid.
        If supTGLostFocus(trgDocumento) = 1 Then
            supVoltaCampo(trgDocumento)
        End If


        Exit Sub

Erro_supTGLost:
        supTrataErro(Err, Nothing)


    End Sub

    Public Sub trgDocumento_RowChange() Handles trgDocumento.RowChange


        On Error GoTo Erro_supTGRowChange

        supTGRowChange(trgDocumento)

        Exit Sub

Erro_supTGRowChange:
        supTrataErro(Err, Nothing)


    End Sub

    ''' <summary>
    ''' Validates the code column (1) only. It refuses a code already used on another row or one not
    ''' found in TipoDocumentoLegal, and it stores the description that Fetch later shows.
    ''' </summary>
    Public Sub trgDocumento_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles trgDocumento.CellValidate

        '---------------------NAO GRAVAR INFORMACAO DUPLICADA


        On Error GoTo Erro_supTGRecordBeforeUpdate


        If Not supValidaCampo(Me.trgDocumento) Then

            Exit Sub

        End If
        Dim i As Short

        Select Case col

            Case 1

                ' An unchanged code returns at once, with no lookup and no refresh.
                If glfTipoDocumento(Row).campo1 = Value Then
                    Exit Sub
                End If
                If Trim(Value) <> "" Then

                    ' Val is 0 for "0" or for text such as "ab": the description is cleared, no
                    ' lookup runs, and the code is still stored below.
                    If Val(Value) = 0 Then
                        glfTipoDocumento(Row).campo2 = ""

                    Else
                        For i = 1 To UBound6(Me.glfTipoDocumento, 1)

                            ' Each other row's stored code is compared with the typed value
                            ' formatted with "0"; if row 2 already holds "7", typing "7" on any
                            ' other row cancels the edit, while re-entering a row's own code
                            ' passes.
                            If glfTipoDocumento(i).campo1 = Format6(Value, "0", 0, 0) And Not i = Row Then

                                supSMsgBox("Tipo de Documento Legal já informado.", vbOKOnly + vbExclamation)

                                Cancel = True
                                Exit Sub
                            End If

                        Next i


                        ' An empty description means the code is not registered, so the edit is
                        ' cancelled before anything is stored.
                        glfTipoDocumento(Row).campo2 = Trim(BuscaDescricao("TipoDocumentoLegal", Val(Value), "cdTipoDocumentoLegal", "dsTipoDocumentoLegal", ""))

                        If glfTipoDocumento(Row).campo2 = "" Then
                            supSMsgBox("Tipo de Documento Legal não cadastrado.", vbOKOnly + vbExclamation)
                            Cancel = True
                            Exit Sub
                        End If

                    End If

                End If


                ' The code is stored as typed only after the checks pass; a blank entry skips them
                ' and is stored as well.
                glfTipoDocumento(Row).campo1 = Value

        End Select

        ' The redraw lets Fetch show the new code and description.
        Me.trgDocumento.Refresh(0)

        Exit Sub

Erro_supTGRecordBeforeUpdate:
        supTrataErro(Err, Nothing)


    End Sub

End Class
