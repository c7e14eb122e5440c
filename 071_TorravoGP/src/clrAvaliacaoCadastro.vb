' Maintains an avaliação and its three-level tree of fatores, questões and alternativas, edited in
' three linked grids and saved to AV_Avaliacao, AV_Fator, AV_Questao and AV_Alternativa. On load,
' every level is copied into a per-form temporary table, where zero codes mark the level of each
' row. Only the branch under the current fator and questão is held in the in-memory arrays behind
' the grids. Before the selection moves or the record is saved, GravaTabelaWork writes those
' arrays back to the table, so it must run while glfFator and glfQuestao still name the old
' branch. Saving rebuilds the permanent tables from the temporary table in one transaction, and
' the table is dropped on unload.
Imports System.Text
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6Variant
Imports VBLibrary.VB6VariantMethods
Imports VBLibrary.VB6ArrayMethods
Imports VBLibrary.VBRUN
Imports GP.Comum
Imports SULibrary
Imports GP.DAO

Public Class clrAvaliacaoCadastro
    Inherits SUControlador

#Region "Variáveis Form Level"

    'Nome da tabela temporária
    Dim glfNomeTabela As String = ""

    'Indica que está lendo dados da avaliação no banco
    Dim glfLendoAvaliacao As Boolean

    'Indica que está lendo dados do fator no banco
    Dim glfLendoFator As Boolean

    'Cursor de trabalho
    Dim glfIndiceFator As Integer
    ''' <summary>
    ''' With glfIndiceFator above, these hold the grid row positions of the current fator, questão
    ''' and alternativa. They are copied from RowIndex after a load or a row change. The code pair
    ''' that scopes GravaTabelaWork is kept separately in glfFator and glfQuestao below.
    ''' </summary>
    Dim glfIndiceQuestao As Integer
    Dim glfIndiceAlternativa As Integer

    ''' <summary>
    ''' Codes of the selected fator, questão and alternativa. GravaTabelaWork and the row-delete
    ''' handlers use glfFator and glfQuestao to decide which rows of the temporary table belong to
    ''' the grids on screen. They must therefore still hold the previous selection when the arrays
    ''' are written back, which is why the RowChange handlers update them only as their last step.
    ''' </summary>
    Dim glfFator As Integer
    Dim glfQuestao As Integer
    Dim glfAlternativa As Integer

    'Arrays internos
    Friend Structure typFator
        ''' <summary>
        ''' Each record mirrors one grid row. A codigo of 0 marks a blank row: GravaTabelaWork skips
        ''' it, and the RowChange handlers disable the grids below it while it is selected.
        ''' </summary>
        Dim codigo As Integer
        Dim Descricao As String
        Dim PESO As Double
    End Structure
    Friend Structure typQuestao
        Dim codigo As Integer
        Dim Descricao As String
        Dim PESO As Double
    End Structure
    ''' <summary>
    ''' Same shape as the other two records plus digitacao. digitacao is shown in column 3 of the
    ''' alternativa grid and stored as dsTraduz, which the temporary table limits to 10 characters
    ''' and GravaAlternativa upper-cases on save.
    ''' </summary>
    Friend Structure typAlternativa
        Dim codigo As Integer
        Dim Descricao As String
        Dim PESO As Double
        Dim digitacao As String
    End Structure
    ''' <summary>
    ''' The arrays are used from index 1, and index 0 is an unused slot. After ReDim (0), UBound6
    ''' returns 0, and from then on it equals the row count handed to the grid. The Fetch and
    ''' CellValidate handlers read and write these arrays directly by grid row number.
    ''' </summary>
    Dim glfArrayFator() As typFator
    Dim glfArrayQuestao() As typQuestao
    Dim glfArrayAlternativa() As typAlternativa
    ''' <summary>
    ''' Holds the alternativas saved by cmdCopia until cmdCola puts them into the current questão.
    ''' Form_Load starts it as an empty list, so pasting before any copy leaves the alternativa grid
    ''' with no rows.
    ''' </summary>
    Dim glfArrayAlternativaWork() As typAlternativa

#End Region
#Region "Variáveis avaliação"

    ''' <summary>
    ''' Key of the FD_FormataDocumento record linked to the avaliação. It is filled from
    ''' AV_Avaliacao on load or from the lookup in mskSequencia_ButtonClick, and sbbButtonBar_Grava
    ''' writes it back. Null columns load as 0.
    ''' </summary>
    Dim glfCdTipoDocumentoReduzido As Short
    Dim glfNrDocumento As Short
    Dim glfSeqDocumento As Short

#End Region

    Public WithEvents mskcdAvaliacao As SUControls.ISUMask
    Public WithEvents mskdsAvaliacao As SUControls.ISUMask
    Public WithEvents mskSequencia As SUControls.ISUMask
    Public WithEvents msknrDivisorPontos As SUControls.ISUMask
    Public WithEvents trgFator As SUControls.ISUGrid
    Public WithEvents trgQuestao As SUControls.ISUGrid
    Public WithEvents trgAlternativa As SUControls.ISUGrid
    Public WithEvents cmdCola As SUControls.ISUCommandButton
    Public WithEvents cmdCopia As SUControls.ISUCommandButton
    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar

    ''' <summary>
    ''' Only hands the form to SUControlador. The temporary table name, the arrays and the grid
    ''' sizes are set up later in Form_Load.
    ''' </summary>
    Public Sub New(ByVal parForm As SUControls.ISUForm)
        MyBase.New(parForm)
    End Sub

#Region "Subroutines internas"

    ''' <summary>
    ''' The SQL built in this class takes the avaliação code from this value. CLng raises an
    ''' exception for blank or non-numeric text, and the calling handler's Catch passes it to
    ''' supTrataErro.
    ''' </summary>
    Private Function CodigoAvaliacao() As Long
        Return CLng(mskcdAvaliacao.Text)
    End Function

    ''' <summary>
    ''' Copies the stored alternativas of the avaliação into the temporary table as rows with all
    ''' three codes set. The fator and questão text and weight columns are filled with a blank and
    ''' 0, so each row carries only alternativa data. The INSERT names no columns, so the SELECT
    ''' list must follow the column order created by TabelaTempCria.
    ''' </summary>
    Private Sub CargaAlternativa()

        If Not supCreateRecordset(
             "INSERT INTO " & glfNomeTabela & "
                SELECT
                    cdAvaliacao
                    ,cdFator
                    ,cdQuestao
                    ,cdAlternativa
                    ,' ' AS dsFator
                    ,0 as nrPesoFator
                    ,' ' AS dsQuestao
                    ,0 as nrPesoQuestao
                    ,dsAlternativa
                    ,nrPeso AS nrPesoAlternativa
                    ,dsTraduz
                FROM AV_Alternativa
                WHERE cdAvaliacao = " & CodigoAvaliacao() & "
                ORDER BY cdAvaliacao,cdFator,cdQuestao,cdAlternativa",
             0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenTable, glbPlataforma) Then
            Exit Sub
        End If

    End Sub

    ''' <summary>
    ''' Replaces the stored alternativas of the avaliação with the temporary-table rows whose three
    ''' codes are all positive, inserting them one at a time. Returns False as soon as a statement
    ''' fails, and True after the last row. It runs inside the transaction opened by
    ''' sbbButtonBar_Grava, after GravaFator and GravaQuestao.
    ''' </summary>
    Private Function GravaAlternativa() As Boolean

        Dim lrsWork As DAORecordset

        Try
            ' Deleting first makes the save a full replacement: an alternativa removed in the
            ' grid, and so absent from the temporary table, disappears from AV_Alternativa.
            If Not supCreateRecordset(
             "DELETE FROM AV_Alternativa
                    WHERE cdAvaliacao = " & CodigoAvaliacao(),
             0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenTable, glbPlataforma, lrsWork) Then
                Return False
            End If

            ' lrsWork is reused for this SELECT. The Finally block closes whatever recordset it
            ' holds when the method leaves.
            If Not supCreateRecordset(
             "SELECT *
                    FROM " & glfNomeTabela & "
                    WHERE cdAvaliacao = " & CodigoAvaliacao() & "
                        AND cdFator > 0
                        AND cdQuestao > 0
                        AND cdAlternativa > 0
                    ORDER BY cdAvaliacao,cdFator",
             0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenForwardOnly, glbPlataforma, lrsWork) Then
                Return False
            End If

            While Not lrsWork.EOF

                ' inCorreta is written as the literal 0 and dsTraduz is upper-cased. For example,
                ' a digitacao typed as 'a' is stored as 'A' and comes back as 'A' on the next
                ' load.
                If Not supCreateRecordset(
                 "INSERT INTO AV_Alternativa(
                        cdAvaliacao,
                        cdFator,
                        cdQuestao,
                        cdAlternativa,
                        dsAlternativa,
                        nrPeso,
                        inCorreta,
                        dsTraduz)
                    VALUES (
                        " & CodigoAvaliacao() & ",
                        " & lrsWork("cdFator").Value & ",
                        " & lrsWork("cdQuestao").Value & ",
                        " & lrsWork("cdAlternativa").Value & ",
                        """ & supDuplicaAspas(lrsWork("dsAlternativa").Value) & """,
                        " & supConverteNumeroFormatoAmericano(lrsWork("nrPesoAlternativa").Value) & ",
                        0,
                        """ & supDuplicaAspas(UCase(lrsWork("dsTraduz").Value)) & """)",
                 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenTable, glbPlataforma) Then
                    Return False
                End If

                lrsWork.MoveNext()
            End While
        Finally
            If lrsWork IsNot Nothing Then
                lrsWork.Close()
            End If
        End Try

        Return True
    End Function

    ''' <summary>
    ''' Rebuilds AV_Fator for the avaliação from the temporary-table rows whose questão and
    ''' alternativa codes are 0. Each factor's code is also written as its nrSequencia. Returns
    ''' False at the first failed statement, otherwise True.
    ''' </summary>
    Private Function GravaFator() As Boolean

        Dim lrsWork As DAORecordset

        Try
            If Not supCreateRecordset(
             "DELETE FROM AV_Fator
                    WHERE cdAvaliacao = " & CodigoAvaliacao(),
             0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenTable, glbPlataforma, lrsWork) Then
                Return False
            End If

            If Not supCreateRecordset(
             "SELECT *
                    FROM " & glfNomeTabela & "
                    WHERE cdAvaliacao = " & CodigoAvaliacao() & "
                        AND cdFator > 0
                        AND cdQuestao = 0
                        AND cdAlternativa = 0
                    ORDER BY cdAvaliacao,cdFator",
             0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenForwardOnly, glbPlataforma, lrsWork) Then
                Return False
            End If

            While Not lrsWork.EOF

                If Not supCreateRecordset(
                 "INSERT INTO AV_Fator(
                        cdAvaliacao,
                        cdFator,
                        dsFator,
                        nrSequencia,
                        nrPeso)
                    VALUES (
                        " & CodigoAvaliacao() & ",
                        " & lrsWork("cdFator").Value & ",
                        """ & supDuplicaAspas(lrsWork("dsFator").Value) & """,
                        " & lrsWork("cdFator").Value & ",
                        " & supConverteNumeroFormatoAmericano(lrsWork("nrPesoFator").Value) & ")",
                 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenTable, glbPlataforma) Then
                    Return False
                End If

                lrsWork.MoveNext()
            End While
        Finally
            If lrsWork IsNot Nothing Then
                lrsWork.Close()
            End If
        End Try

        Return True
    End Function

    ''' <summary>
    ''' Rebuilds AV_Questao from rows with positive fator and questão codes and alternativa 0. Only
    ''' the description and weight come from the grid, and nrSequencia copies cdQuestao. Every other
    ''' column gets the constants in the VALUES list, so any different value held there before is
    ''' replaced on each save.
    ''' </summary>
    Private Function GravaQuestao() As Boolean

        Dim lrsWork As DAORecordset

        Try
            If Not supCreateRecordset(
             "DELETE FROM AV_Questao
                    WHERE cdAvaliacao = " & CodigoAvaliacao(),
             0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenTable, glbPlataforma, lrsWork) Then
                Return False
            End If

            If Not supCreateRecordset(
             "SELECT * FROM " & glfNomeTabela & "
                    WHERE cdAvaliacao = " & CodigoAvaliacao() & "
                        AND cdFator > 0
                        AND cdQuestao > 0
                        AND cdAlternativa = 0
                    ORDER BY cdAvaliacao,cdFator",
             0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenForwardOnly, glbPlataforma, lrsWork) Then
                Return False
            End If

            While Not lrsWork.EOF

                If Not supCreateRecordset(
                 "INSERT INTO AV_Questao(
                        cdAvaliacao,
                        cdFator,
                        cdQuestao,
                        dsQuestao,
                        nrTotalAlternativas,
                        nrQtAlternativasOk,
                        nrMaxAltAssinaladas,
                        nrTpQuestao,
                        dsObsCaption,
                        nrGabarito,
                        nrPeso,
                        nrSequencia,
                        InObsObrigatoria,
                        inAcertoParcial,
                        inCemPercetObrig)
                    VALUES (
                        " & CodigoAvaliacao() & ",
                        " & lrsWork("cdFator").Value & ",
                        " & lrsWork("cdQuestao").Value & ",
                        """ & supDuplicaAspas(lrsWork("dsQuestao").Value) & """,
                        0,
                        0,
                        0,
                        11,
                        """ & supDuplicaAspas(" ") & """,
                        0,
                        " & supConverteNumeroFormatoAmericano(lrsWork("nrPesoQuestao").Value) & ",
                        " & lrsWork("cdQuestao").Value & ",
                        0,
                        0,
                        0)",
                 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenTable, glbPlataforma) Then
                    Return False
                End If

                lrsWork.MoveNext()
            End While
        Finally
            If lrsWork IsNot Nothing Then
                lrsWork.Close()
            End If
        End Try

        Return True
    End Function

    ''' <summary>
    ''' Writes one grid level back to the temporary table. It first deletes that level's rows in the
    ''' current scope, then inserts one row for each array entry whose code is above 0. 'Fator'
    ''' covers every factor row; 'Questao' covers only the questões under glfFator; 'Alternativa'
    ''' covers only the alternativas under glfFator and glfQuestao. Because the scope comes from
    ''' those cursor fields, callers run it before moving them. Any other parTabela value runs the
    ''' bare DELETE of every row of the avaliação and inserts nothing.
    ''' </summary>
    Private Sub GravaTabelaWork (ByVal parTabela as String)

        Dim lfvQtd As Short
        Dim lfvIndice As Short
        Dim lsbTexto As StringBuilder

        lsbTexto = New StringBuilder( )
        lsbTexto.Append ( "DELETE FROM " & Me.glfNomeTabela )
        lsbTexto.AppendLine ( " WHERE cdAvaliacao = " & CodigoAvaliacao() )

        ' Example: with glfFator = 2 and glfQuestao = 5, 'Alternativa' deletes only the rows with
        ' codes (2, 5, >0). The alternativas of other questões stay in the table until their
        ' questão is selected again.
        Select Case parTabela
            Case "Fator"
                lsbTexto.AppendLine ( "  AND cdFator > 0" )
                lsbTexto.AppendLine ( "  AND cdQuestao = 0" )
                lsbTexto.AppendLine ( "  AND cdAlternativa = 0" )
            Case "Questao"
                lsbTexto.AppendLine ( "  AND cdFator = " & glfFator )
                lsbTexto.AppendLine ( "  AND cdQuestao > 0" )
                lsbTexto.AppendLine ( "  AND cdAlternativa = 0" )
            Case "Alternativa"
                lsbTexto.AppendLine ( "  AND cdFator = " & glfFator )
                lsbTexto.AppendLine ( "  AND cdQuestao = " & glfQuestao )
                lsbTexto.AppendLine ( "  AND cdAlternativa > 0" )
        End Select

        If Not supCreateRecordset ( lsbTexto.ToString ( ),
                                0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenTable,
                                glbPlataforma ) Then
            Exit Sub
        End If

        Select Case parTabela
            Case "Fator"
                lfvQtd = UBound6 ( Me.glfArrayFator, 1 )
                For lfvIndice = 1 To lfvQtd
                    ' Rows whose code is 0 or below, such as blank lines added by RowInsert, are
                    ' not written. An empty grid line therefore does not reach the table.
                    If Microsoft.VisualBasic.Val ( Me.glfArrayFator ( lfvIndice ).codigo ) > 0 Then
                        lsbTexto.Clear ( )
                        lsbTexto.Append ( "INSERT INTO " & Me.glfNomeTabela & "(" )
                        lsbTexto.AppendLine ( " cdAvaliacao, " )
                        lsbTexto.AppendLine ( " cdFator, " )
                        lsbTexto.AppendLine ( " cdQuestao, " )
                        lsbTexto.AppendLine ( " cdAlternativa, " )
                        lsbTexto.AppendLine ( " dsFator," )
                        lsbTexto.AppendLine ( " nrPesoFator," )
                        lsbTexto.AppendLine ( " dsQuestao," )
                        lsbTexto.AppendLine ( " nrPesoQuestao," )
                        lsbTexto.AppendLine ( " dsAlternativa," )
                        lsbTexto.AppendLine ( " nrPesoAlternativa," )
                        lsbTexto.AppendLine ( " dsTraduz" )
                        lsbTexto.AppendLine ( ") VALUES(" )
                        lsbTexto.AppendLine ( " " & CodigoAvaliacao() & "," )
                        lsbTexto.AppendLine ( " " & Me.glfArrayFator ( lfvIndice ).codigo & "," )
                        lsbTexto.AppendLine ( " 0," )
                        lsbTexto.AppendLine ( " 0," )
                        lsbTexto.AppendLine ( " """ & supDuplicaAspas ( Me.glfArrayFator ( lfvIndice ).Descricao ) &
                                              """," )
                        lsbTexto.AppendLine ( " " & supConverteNumeroFormatoAmericano ( Me.glfArrayFator ( lfvIndice ).PESO ) &
                                              "," )
                        lsbTexto.AppendLine ( " ' '," )
                        lsbTexto.AppendLine ( " 0," )
                        lsbTexto.AppendLine ( " ' '," )
                        lsbTexto.AppendLine ( " 0," )
                        lsbTexto.AppendLine ( " ' '" )
                        lsbTexto.AppendLine ( ")" )
                        If Not supCreateRecordset ( lsbTexto.ToString ( ),
                                                0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenTable,
                                                glbPlataforma ) Then
                            Exit Sub
                        End If
                    End If
                Next lfvIndice

            Case "Questao"
                lfvQtd = UBound6 ( Me.glfArrayQuestao, 1 )
                For lfvIndice = 1 To lfvQtd
                    If Microsoft.VisualBasic.Val ( Me.glfArrayQuestao ( lfvIndice ).codigo ) > 0 Then
                        lsbTexto.Clear ( )
                        lsbTexto.Append ( "INSERT INTO " & Me.glfNomeTabela & "(" )
                        lsbTexto.AppendLine ( " cdAvaliacao, " )
                        lsbTexto.AppendLine ( " cdFator, " )
                        lsbTexto.AppendLine ( " cdQuestao, " )
                        lsbTexto.AppendLine ( " cdAlternativa, " )
                        lsbTexto.AppendLine ( " dsFator," )
                        lsbTexto.AppendLine ( " nrPesoFator," )
                        lsbTexto.AppendLine ( " dsQuestao," )
                        lsbTexto.AppendLine ( " nrPesoQuestao," )
                        lsbTexto.AppendLine ( " dsAlternativa," )
                        lsbTexto.AppendLine ( " nrPesoAlternativa," )
                        lsbTexto.AppendLine ( " dsTraduz" )
                        lsbTexto.AppendLine ( ") VALUES(" )
                        lsbTexto.AppendLine ( " " & CodigoAvaliacao() & "," )
                        ' Question rows take their fator code from glfFator rather than from an
                        ' array, because glfArrayQuestao holds the questões of that single factor
                        ' only.
                        lsbTexto.AppendLine ( " " & Me.glfFator & "," )
                        lsbTexto.AppendLine ( " " & Me.glfArrayQuestao ( lfvIndice ).codigo & "," )
                        lsbTexto.AppendLine ( " 0," )
                        lsbTexto.AppendLine ( " ' '," )
                        lsbTexto.AppendLine ( " 0," )
                        lsbTexto.AppendLine ( " """ & supDuplicaAspas ( Me.glfArrayQuestao ( lfvIndice ).Descricao ) &
                                              """," )
                        lsbTexto.AppendLine ( " " & supConverteNumeroFormatoAmericano ( Me.glfArrayQuestao ( lfvIndice ).PESO ) &
                                              "," )
                        lsbTexto.AppendLine ( " ' '," )
                        lsbTexto.AppendLine ( " 0," )
                        lsbTexto.AppendLine ( " ' '" )
                        lsbTexto.AppendLine ( ")" )
                        If Not supCreateRecordset ( lsbTexto.ToString ( ),
                                                0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenTable,
                                                glbPlataforma ) Then
                            Exit Sub
                        End If
                    End If
                Next lfvIndice

            Case "Alternativa"
                lfvQtd = UBound6 ( Me.glfArrayAlternativa, 1 )
                For lfvIndice = 1 To lfvQtd
                    If Microsoft.VisualBasic.Val ( Me.glfArrayAlternativa ( lfvIndice ).codigo ) > 0 Then
                        lsbTexto.Clear ( )
                        lsbTexto.Append ( "INSERT INTO " & Me.glfNomeTabela & "(" )
                        lsbTexto.AppendLine ( " cdAvaliacao, " )
                        lsbTexto.AppendLine ( " cdFator, " )
                        lsbTexto.AppendLine ( " cdQuestao, " )
                        lsbTexto.AppendLine ( " cdAlternativa, " )
                        lsbTexto.AppendLine ( " dsFator," )
                        lsbTexto.AppendLine ( " nrPesoFator," )
                        lsbTexto.AppendLine ( " dsQuestao," )
                        lsbTexto.AppendLine ( " nrPesoQuestao," )
                        lsbTexto.AppendLine ( " dsAlternativa," )
                        lsbTexto.AppendLine ( " nrPesoAlternativa," )
                        lsbTexto.AppendLine ( " dsTraduz" )
                        lsbTexto.AppendLine ( ") VALUES(" )
                        lsbTexto.AppendLine ( " " & CodigoAvaliacao() & "," )
                        lsbTexto.AppendLine ( " " & Me.glfFator & "," )
                        lsbTexto.AppendLine ( " " & Me.glfQuestao & "," )
                        lsbTexto.AppendLine ( " " & Me.glfArrayAlternativa ( lfvIndice ).codigo & "," )
                        lsbTexto.AppendLine ( " ' '," )
                        lsbTexto.AppendLine ( " 0," )
                        lsbTexto.AppendLine ( " ' '," )
                        lsbTexto.AppendLine ( " 0," )
                        lsbTexto.AppendLine ( " """ & supDuplicaAspas ( Me.glfArrayAlternativa ( lfvIndice ).Descricao ) & """," )
                        lsbTexto.AppendLine ( " " &
                                              supConverteNumeroFormatoAmericano ( Me.glfArrayAlternativa ( lfvIndice ).PESO ) &
                                              "," )
                        lsbTexto.AppendLine (
                            " """ & supDuplicaAspas ( Me.glfArrayAlternativa ( lfvIndice ).digitacao ) & """" )
                        lsbTexto.AppendLine ( ")" )
                        If Not supCreateRecordset ( lsbTexto.ToString ( ),
                                                0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenTable,
                                                glbPlataforma ) Then
                            Exit Sub
                        End If
                    End If
                Next lfvIndice
        End Select

    End Sub

    ''' <summary>
    ''' Loads the avaliação typed in mskcdAvaliacao. It empties the temporary table, reads the
    ''' header and its linked document, and copies fatores, questões and alternativas into the
    ''' table. It then fills the arrays with the first factor, that factor's first questão and that
    ''' questão's alternativas. An unknown code leaves mskdsAvaliacao empty, which
    ''' mskcdAvaliacao_Leave reads as a new record. It ends by syncing the index and code cursors
    ''' with the grids.
    ''' </summary>
    Private Sub LeituraAvaliacao()

        Dim lrsWork As DAORecordset

        Try
            mskdsAvaliacao.Text = ""
            mskSequencia.Description = ""

            'Apaga tabela de trabalho
            If Not supCreateRecordset(
             "DELETE FROM " & glfNomeTabela,
             128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenTable,
             glbPlataforma, lrsWork) Then
            End If

            'Le avaliação
            glfCdTipoDocumentoReduzido = 0
            ' Reset before the read, so a code with no AV_Avaliacao row keeps the document key 0,
            ' 0, 0 until the user picks a document.
            glfNrDocumento = 0
            glfSeqDocumento = 0
            If Not supCreateRecordset(
             "SELECT * FROM AV_Avaliacao
                    WHERE cdAvaliacao = " & CodigoAvaliacao(),
             0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot,
             glbPlataforma, lrsWork) Then
                mskdsAvaliacao.Text = ""
                Exit Sub
            End If

            If Not lrsWork.EOF Then
                mskdsAvaliacao.Text = lrsWork("dsAvaliacao").Value
                ' Null document columns become 0; the If operator picks the fallback before the
                ' value is assigned to the Short field.
                glfCdTipoDocumentoReduzido = If(
                    IsNull(lrsWork("cdTipoDocumentoReduzido").Value), 0,
                    lrsWork("cdTipoDocumentoReduzido").Value)
                glfNrDocumento = If(
                    IsNull(lrsWork("nrDocumento").Value), 0,
                    lrsWork("nrDocumento").Value)
                glfSeqDocumento = If(
                    IsNull(lrsWork("nrSequencia").Value), 0,
                    lrsWork("nrSequencia").Value)
                mskSequencia.Text = glfSeqDocumento
                ' LeituraDocumento builds its query from the three fields just set, so it must run
                ' after them.
                LeituraDocumento ( )
                msknrDivisorPontos.Text = If(
                    IsNull(lrsWork("nrDivisorPontos").Value), 0,
                    lrsWork("nrDivisorPontos").Value)
            End If

            'Carrega dados de fator na tabela de trabalho
            CargaFator ( )

            'Carrega dados de questão na tabela de trabalho
            CargaQuestao ( )

            'Carrega dados de alternativa na tabela de trabalho
            CargaAlternativa ( )

            'Recria arrays
            ReDim glfArrayFator ( 0 )
            ' The arrays and indices are reset before reading. The Leitura calls below rebuild
            ' them and set grid rows, while glfLendoAvaliacao, set True by the caller, makes the
            ' grid RowChange handlers return without touching the temporary table.
            ReDim glfArrayQuestao ( 0 )
            ReDim glfArrayAlternativa ( 0 )

            'Zera os índices dos arrays
            glfIndiceFator = 0
            glfIndiceQuestao = 0
            glfIndiceAlternativa = 0

            'Lê Fatores
            LeituraFator ( mskcdAvaliacao.Text )

            'lê Questão a partir do Primeiro Fator 
            If UBound6 ( Me.glfArrayFator, 1 ) > 0 Then
                ' Only the first factor's questões and the first questão's alternativas are read
                ' now. Other branches are read from the temporary table when the user moves to
                ' them.
                LeituraQuestao ( mskcdAvaliacao.Text, Me.glfArrayFator ( 1 ).codigo )

                'Lê Alternativas a partir da primeira questão 
                If UBound6 ( Me.glfArrayQuestao, 1 ) > 0 Then
                    LeituraAlternativa ( mskcdAvaliacao.Text, Me.glfArrayFator ( 1 ).codigo,
                                         Me.glfArrayQuestao ( 1 ).codigo )
                End If
            End If

            'Cria 1 linha de Fator se não tiver nada
            If UBound6 ( Me.glfArrayFator, 1 ) = 0 Then
                ' With no stored factor, one blank row is added so the grid has a line to type
                ' into. Its code 0 keeps it out of the table until a code is entered.
                ReDim Preserve Me.glfArrayFator ( UBound6 ( Me.glfArrayFator, 1 ) + 1 )
                Me.trgFator.Rows = UBound6 ( Me.glfArrayFator, 1 )
                Me.trgFator.Refresh ( 0 )
            End If

            'Cria 1 linha de Questao se não tiver nada
            If UBound6 ( Me.glfArrayQuestao, 1 ) < 0 Then
                ReDim Preserve Me.glfArrayQuestao ( UBound6 ( Me.glfArrayQuestao, 1 ) + 1 )
                Me.trgQuestao.Rows = UBound6 ( Me.glfArrayQuestao, 1 )
                Me.trgQuestao.Refresh ( 0 )
            End If

            trgAlternativa.Refresh(0)

            'Janela boa
            glfIndiceFator = trgFator.RowIndex
            glfIndiceQuestao = trgQuestao.RowIndex
            glfIndiceAlternativa = trgAlternativa.RowIndex

            'Cursor de trabalho
            glfFator = glfArrayFator(trgFator.RowIndex).codigo
            ' The codes taken here scope the next GravaTabelaWork calls made by the RowChange
            ' handlers and by saving.
            glfQuestao = glfArrayQuestao(trgQuestao.RowIndex).codigo
            glfAlternativa = glfArrayAlternativa(trgAlternativa.RowIndex).codigo

            mskSequencia.Enabled = True

        Finally
            If lrsWork IsNot Nothing Then
                lrsWork.Close()
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Fills the sequence description from FD_FormataDocumento, using the three document key
    ''' fields. This table is read through glbDatabase and glbDataBaseODBC, not the company
    ''' connection used for the AV_ tables. An unmatched key leaves the description blank.
    ''' </summary>
    Private Sub LeituraDocumento()

        Dim lrsWork As DAORecordset

        Try
            mskSequencia.Description = ""
            If Not supCreateRecordset(
             "SELECT *
                    FROM FD_FormataDocumento
                    WHERE FD_FormataDocumento.cdTipoDocumento = " & glfCdTipoDocumentoReduzido & "
                        AND FD_FormataDocumento.nrDocumento = " & glfNrDocumento & "
                        AND FD_FormataDocumento.nrSequencia = " & glfSeqDocumento,
             0, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma, lrsWork) Then
                Screen6.MousePointer = MousePointerConstants.vbDefault
                Exit Sub
            End If

            If Not lrsWork.EOF Then
                mskSequencia.Description = lrsWork("dsDocumento").Value
            End If
        Finally
            If lrsWork IsNot Nothing Then
                lrsWork.Close()
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Rebuilds glfArrayFator from the factor rows of the temporary table, ordered by code, and
    ''' sizes the grid to match. It selects row 1 when any factor exists. If the SELECT fails, the
    ''' previous array and grid are left as they were.
    ''' </summary>
    Private Sub LeituraFator(ByVal parAvaliacao As Integer)

        Dim lrsWork As DAORecordset

        Try
            'Seleciona Fatores
            If Not supCreateRecordset(
             "SELECT *
                    FROM " & glfNomeTabela & "
                    WHERE cdAvaliacao = " & parAvaliacao & "
                        AND cdFator > 0
                        AND cdQuestao = 0
                        AND cdAlternativa = 0
                    ORDER BY cdAvaliacao,cdFator",
             0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma, lrsWork) Then
                Exit Sub
            End If

            'Carrega Fatores no array de Fator
            ReDim glfArrayFator(0)
            Do While Not lrsWork.EOF
                ReDim Preserve glfArrayFator(UBound6(glfArrayFator, 1) + 1)
                glfArrayFator(UBound6(glfArrayFator, 1)).codigo = lrsWork("cdFator").Value
                glfArrayFator(UBound6(glfArrayFator, 1)).Descricao = lrsWork("dsFator").Value
                glfArrayFator(UBound6(glfArrayFator, 1)).PESO = lrsWork("nrPesoFator").Value
                lrsWork.MoveNext()
            Loop

            'Prepara Fatores no grid
            trgFator.Rows = UBound6(glfArrayFator, 1)
            If trgFator.Rows > 0 Then
                trgFator.RowIndex = 1
            End If
            trgFator.Refresh(0)
        Finally
            If lrsWork IsNot Nothing Then
                lrsWork.Close()
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Rebuilds glfArrayQuestao with the questões of one factor from the temporary table, and
    ''' places the grid on row 1, column 1 when any exist. Callers pass mskcdAvaliacao.Text, which
    ''' the call converts to the Integer parameter.
    ''' </summary>
    Private Sub LeituraQuestao(ByVal parAvaliacao As Integer, ByVal parFator As Integer)

        Dim lrsWork As DAORecordset

        Try
            'Seleciona Questões
            If Not supCreateRecordset(
             "SELECT *
                    FROM " & glfNomeTabela & "
                    WHERE cdAvaliacao = " & parAvaliacao & "
                        AND cdFator = " & parFator & "
                        AND cdQuestao > 0
                        AND cdAlternativa = 0
                    ORDER BY cdAvaliacao,cdFator,cdQuestao",
             0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma, lrsWork) Then
                Exit Sub
            End If

            'Carrega Questões no array de Questão
            ReDim glfArrayQuestao(0)
            Do While Not lrsWork.EOF
                ' Each pass grows the array by one and fills the new last slot. For example, three
                ' rows fill slots 1, 2 and 3 and give a grid of 3 rows.
                ReDim Preserve glfArrayQuestao(UBound6(glfArrayQuestao, 1) + 1)
                glfArrayQuestao(UBound6(glfArrayQuestao, 1)).codigo = lrsWork("cdQuestao").Value
                glfArrayQuestao(UBound6(glfArrayQuestao, 1)).Descricao = lrsWork("dsQuestao").Value
                glfArrayQuestao(UBound6(glfArrayQuestao, 1)).PESO = lrsWork("nrPesoQuestao").Value
                lrsWork.MoveNext()
            Loop

            'Prepara Questões no grid
            trgQuestao.Rows = UBound6(glfArrayQuestao, 1)
            trgQuestao.Refresh(0)
            If trgQuestao.Rows > 0 Then
                trgQuestao.RowIndex = 1
                trgQuestao.ColumnIndex = 1
            End If
        Finally
            If lrsWork IsNot Nothing Then
                lrsWork.Close()
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Rebuilds glfArrayAlternativa with the alternativas of one fator/questão pair, ordered by
    ''' code. The grid is cleared before the refill so no rows of the previous questão stay
    ''' displayed. If the SELECT fails, the previous array is kept.
    ''' </summary>
    Private Sub LeituraAlternativa (ByVal parAvaliacao as Integer,
                                    ByVal parFator as Integer,
                                    ByVal parQuestao as Integer)

        Dim lrsWork As DAORecordset

        Try
            'Seleciona Alternativas
            If Not supCreateRecordset(
                "SELECT *
                    FROM " & glfNomeTabela & "
                    WHERE cdAvaliacao = " & parAvaliacao & "
                        AND cdFator = " & parFator & "
                        AND cdQuestao = " & parQuestao & "
                        AND cdAlternativa > 0
                    ORDER BY cdAvaliacao,cdFator,cdQuestao,cdAlternativa" ,
                0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot,
                glbPlataforma, lrsWork) Then

                Exit Sub
            End If

            'Carrega Alternativas no array de Alternativas
            ReDim glfArrayAlternativa(0)
            trgAlternativa.Clear()

            While not lrsWork.EOF

                ReDim Preserve glfArrayAlternativa(UBound6(glfArrayAlternativa, 1) + 1)
                glfArrayAlternativa(UBound6(glfArrayAlternativa, 1)).codigo = lrsWork("cdAlternativa").Value
                glfArrayAlternativa(UBound6(glfArrayAlternativa, 1)).Descricao = lrsWork("dsAlternativa").Value
                glfArrayAlternativa(UBound6(glfArrayAlternativa, 1)).PESO = lrsWork("nrPesoAlternativa").Value
                glfArrayAlternativa(UBound6(glfArrayAlternativa, 1)).digitacao = lrsWork("dsTraduz").Value
                lrsWork.MoveNext()

            End While

            'Prepara Alternativas no grid
            trgAlternativa.Rows = UBound6(glfArrayAlternativa, 1)
            ' When the questão has alternativas, the grid starts on the first one; with none, the
            ' row count is 0.
            If trgAlternativa.Rows > 0 Then
                trgAlternativa.RowIndex = 1
            End If
            trgAlternativa.Refresh(0)

        Finally

            If lrsWork IsNot Nothing Then
                lrsWork.Close()
            End If

        End Try

    End Sub

    ''' <summary>
    ''' Copies the avaliação's AV_Fator rows into the temporary table with questão and alternativa
    ''' codes 0. That pair of zeros is the marker LeituraFator, GravaFator and GravaTabelaWork use
    ''' to tell factor rows apart. The SELECT list must follow TabelaTempCria's column order, since
    ''' the INSERT names no columns.
    ''' </summary>
    Private Sub CargaFator()

        If Not supCreateRecordset(
            "INSERT INTO " & glfNomeTabela & "
                SELECT
                    cdAvaliacao
                    ,cdFator
                    ,0 as cdQuestao
                    ,0 as cdAlternativa
                    ,dsFator
                    ,nrPeso as nrPesoFator
                    ,' ' as dsQuestao
                    ,0 as nrPesoQuestao
                    ,' ' as dsAlternativa
                    ,0 as nrPesoAlternativa
                    ,' ' as dsTraduz
                FROM AV_Fator
                WHERE cdAvaliacao = " & CodigoAvaliacao() & "
                ORDER BY cdAvaliacao,cdFator",
             0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenTable, glbPlataforma) Then
            Exit Sub
        End If

    End Sub

    ''' <summary>
    ''' Copies the avaliação's AV_Questao rows into the temporary table as rows with a positive
    ''' cdQuestao and cdAlternativa 0, with blank and zero placeholders in the factor and
    ''' alternativa columns. It runs after CargaFator and before CargaAlternativa in
    ''' LeituraAvaliacao.
    ''' </summary>
    Private Sub CargaQuestao()

        If Not supCreateRecordset(
             "INSERT INTO " & glfNomeTabela & "
                SELECT
                    cdAvaliacao
                    ,cdFator
                    ,cdQuestao
                    ,0 as cdAlternativa
                    ,' ' as dsFator
                    ,0 as nrPesoFator
                    ,dsQuestao
                    ,nrPeso as nrPesoQuestao
                    ,' ' as dsAlternativa
                    ,0 as nrPesoAlternativa
                    ,' ' as dsTraduz
                FROM AV_Questao
                WHERE cdAvaliacao = " & CodigoAvaliacao() & "
                ORDER BY cdAvaliacao,cdFator,cdQuestao",
             0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenTable, glbPlataforma) Then
            Exit Sub
        End If

    End Sub

#End Region

    ''' <summary>
    ''' Replaces the alternativas shown for the current questão with the set kept by cmdCopia and
    ''' resizes the grid. Nothing is written to the temporary table here. The pasted rows reach it
    ''' at the next GravaTabelaWork("Alternativa"), for example on leaving the grid, changing row or
    ''' saving.
    ''' </summary>
    Public Sub cmdCola_Click( )

        Try
            Me.glfArrayAlternativa = VB6Support.CloneArray6 ( Me.glfArrayAlternativaWork, False )

            Me.trgAlternativa.Rows = UBound6 ( Me.glfArrayAlternativa, 1 )
            Me.trgAlternativa.Refresh ( 0 )

        Catch excecaoGenerica As Exception
            supTrataErro ( Err, Nothing )
        End Try

    End Sub

    ''' <summary>
    ''' Keeps the current alternativas in glfArrayAlternativaWork, so cmdCola can later paste them
    ''' under another questão.
    ''' </summary>
    Public Sub cmdCopia_Click( )

        Try
            Me.glfArrayAlternativaWork = VB6Support.CloneArray6 ( Me.glfArrayAlternativa, False )

        Catch excecaoGenerica As Exception
            supTrataErro ( Err, Nothing )
        End Try

    End Sub


    ''' <summary>
    ''' Prepares the form: standard properties, centring, scroll bars on column 2 of each grid,
    ''' empty grids and the per-instance temporary table. The reading flags start False, so grid
    ''' RowChange events are handled normally from the first user action.
    ''' </summary>
    Public Sub Form_Load()

        Try
            Call ajustaPropriedadesPadrao(Form)
            Call supCentralizaForm(Form)

            glfLendoAvaliacao = False
            glfLendoFator = False

            msknrDivisorPontos.Text = "0"
            trgFator.Column(2).Scrollbar = SUControls.SUGridScrollBar.Both
            trgQuestao.Column(2).Scrollbar = SUControls.SUGridScrollBar.Both
            trgAlternativa.Column(2).Scrollbar = SUControls.SUGridScrollBar.Both

            ReDim glfArrayAlternativaWork ( 0 )

            ' Every query on the work data uses this name, and Form_Unload drops the table by it.
            glfNomeTabela = "TMP" & Format6(Timer6(), "000000", 0, 0)

            trgFator.Rows = 0
            trgQuestao.Rows = 0
            trgAlternativa.Rows = 0

            ' TabelaTempCria returns -1 on success, so Not gives False and loading goes on; a 0
            ' result makes Not True and ends the load.
            If Not TabelaTempCria ( ) Then
                Exit Sub
            End If

        Catch excecaoGenerica As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Drops the temporary table. The If has an empty body, so a failed DROP is ignored.
    ''' </summary>
    Private Sub TabelaTempDestroi()

        If Not supCreateRecordset(
             "Drop Table " & glfNomeTabela,
             128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenTable,
             glbPlataforma) Then
        End If

    End Sub


    ''' <summary>
    ''' Creates the temporary table with one row shape for all three levels: four LONG keys, a MEMO
    ''' description and DOUBLE weight per level, and the 10-character dsTraduz. Returns -1 when the
    ''' CREATE succeeds and 0 otherwise; the Short is tested with Not by Form_Load.
    ''' </summary>
    Private Function TabelaTempCria() As Short

        Dim lfvRet As Short
        Dim lfvTexto As String

        lfvRet = -1

        On Error GoTo hdlErro

        lfvTexto = "CREATE TABLE " & glfNomeTabela & " ("
        lfvTexto = lfvTexto & "cdAvaliacao LONG, "
        lfvTexto = lfvTexto & "cdFator LONG, "
        lfvTexto = lfvTexto & "cdQuestao LONG, "
        lfvTexto = lfvTexto & "cdAlternativa LONG, "
        lfvTexto = lfvTexto & "dsFator MEMO,"
        lfvTexto = lfvTexto & "nrPesoFator DOUBLE,"
        lfvTexto = lfvTexto & "dsQuestao MEMO,"
        lfvTexto = lfvTexto & "nrPesoQuestao DOUBLE,"
        lfvTexto = lfvTexto & "dsAlternativa MEMO,"
        lfvTexto = lfvTexto & "nrPesoAlternativa DOUBLE,"
        lfvTexto = lfvTexto & "dsTraduz TEXT (10)"
        lfvTexto = lfvTexto & ")"

        If Not supCreateRecordset(lfvTexto, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
             TipoRecordset.dbOpenTable, glbPlataforma) Then
            Exit Function
        End If

        GoTo hdlCont

' On a runtime error, lfvRet becomes 0, error trapping is turned off and execution resumes after
' the failing statement. The function then leaves through Exit Function with its value unset, or
' through hdlCont with 0, so both paths return 0.
hdlErro:
        lfvRet = 0
        On Error GoTo 0
        Resume Next

hdlCont:
        TabelaTempCria = lfvRet

    End Function

    ''' <summary>
    ''' Drops the temporary table when the form closes. Cancel is not set, so this handler does not
    ''' block closing.
    ''' </summary>
    Public Sub Form_Unload(ByRef Cancel As Short)

        Try
            Call TabelaTempDestroi()
        Catch excecaoGenerica As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Opens the shared lookup over AV_Avaliacao by setting the global lookup settings. The chosen
    ''' cdAvaliacao arrives in glbItemSelect and is put in the field, and the TAB key moves focus on
    ''' so mskcdAvaliacao_Leave loads it. glbItemSelect is reset so the next lookup starts empty.
    ''' </summary>
    Public Sub mskcdAvaliacao_ButtonClick()

        Try
            glbTituloConsulta = "Avaliação"
            glbNomeTabela = "AV_Avaliacao"
            glbCampo = "[cdAvaliacao] [dsAvaliacao]"
            glbNomeColunas = "[Código][Descrição]"
            glbTamanhoColunas = "6 50"
            glbRetorno = "cdAvaliacao"
            glbSQL = "SELECT *
                    FROM AV_Avaliacao
                    ORDER BY cdAvaliacao"
            glbNomeDatabase = ""
            glbConnect = glbDatabaseEmpresaODBC.Connect
            Call supConsultaTabela("", Nothing)
            If glbItemSelect <> "" Then
                mskcdAvaliacao.Text = glbItemSelect
                SendKeys("{TAB}", False)
                glbItemSelect = Null6
            End If
        Catch excecaoGenerica As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Loads the avaliação once a valid, filled-in code is entered. glfLendoAvaliacao is True
    ''' during LeituraAvaliacao so grid RowChange events raised by the reload do not write
    ''' half-loaded arrays into the temporary table. A new code then allows only Grava, while an
    ''' existing one also allows Exclui (subject to permission) and Copia.
    ''' </summary>
    Public Sub mskcdAvaliacao_Leave()

        Try
            If Not supValidaCampo(Me.mskcdAvaliacao) Then Exit Sub
            If Not supCampoPreenchido(Me.mskcdAvaliacao) Then
                Exit Sub
            End If
            glfLendoAvaliacao = True
            Call LeituraAvaliacao()

            If mskdsAvaliacao.Text = "" Then
                sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Form, False, False)
                sbbButtonBar.Buttons("Exclui").Enabled = False
                sbbButtonBar.Buttons("Copia").Enabled = False
            Else
                sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Form, False, False)
                sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Form, False, False)
                sbbButtonBar.Buttons("Copia").Enabled = True
            End If
            glfLendoAvaliacao = False
            ' The code field stays locked until Limpa_form re-enables it, so the key cannot change
            ' under the loaded tree.
            Me.mskcdAvaliacao.Enabled = False

        Catch excecaoGenerica As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' The result of supCampoPreenchido is not used here. The check that blocks saving without a
    ''' description is in sbbButtonBar_Grava.
    ''' </summary>
    Public Sub mskdsAvaliacao_Leave()

        Try
            If Not supValidaCampo(Me.mskdsAvaliacao) Then Exit Sub
            supCampoPreenchido(mskdsAvaliacao)

        Catch excecaoGenerica As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Looks up a document format in FD_FormataDocumento joined to FD_TipoDocumento. It is limited
    ''' to inNatureza 'A', nrDocumento 1 and type codes starting with '002003', the two Format6
    ''' calls giving '002' and '003'; the '*' is the wildcard of the LIKE.
    ''' </summary>
    Public Sub mskSequencia_ButtonClick()

        Try
            DoEvents6()
            glbNomeDatabase = ""
            glbConnect = modSUSQL.glbDataBaseODBC.Connect
            glbTituloConsulta = "Tipo de Documento"
            glbNomeTabela = "Fd_FormataDocumento"
            glbCampo = "[dsDocumento]"
            glbNomeColunas = "[Descrição]"
            glbRetorno = "cdTipoDocumento nrDocumento nrSequencia"
            glbSQL = "SELECT dsDocumento, fd_formatadocumento.cdTipoDocumento, nrDocumento, nrSequencia
                    FROM FD_FormataDocumento, FD_TipoDocumento
                    WHERE FD_FormataDocumento.cdTipoDocumento = FD_TipoDocumento.cdTipoDocumentoReduzido
                        AND FD_TipoDocumento.inNatureza = 'A'
                        AND FD_TipoDocumento.cdTipoDocumento LIKE '" & Format6((2), "000", 0, 0) & Format6((3), "000", 0, 0) & "*'
                        AND FD_FormataDocumento.nrDocumento = 1"

            Call supConsultaTabela("", Nothing)
            If glbItemSelect <> "" Then
                ' The three supRetiraRetorno results are assigned in the order cdTipoDocumento,
                ' nrDocumento, nrSequencia, as listed in glbRetorno; changing one order without
                ' the other mixes up the key fields.
                glfCdTipoDocumentoReduzido = supRetiraRetorno()
                glfNrDocumento = supRetiraRetorno()
                glfSeqDocumento = supRetiraRetorno()
                mskSequencia.Text = glfSeqDocumento
                glbItemSelect = Null6
                SendKeys("{TAB}", False)
            End If

        Catch excecaoGenerica As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Checks that the typed sequence exists for the current document type and number, and shows
    ''' its description. On no match, the field is emptied and focus returns to it. Only the
    ''' description changes here; the sequence saved by sbbButtonBar_Grava is glfSeqDocumento.
    ''' </summary>
    Public Sub mskSequencia_Leave()

        Dim lrsWork As DAORecordset

        Try
            If Not supValidaCampo(Me.mskSequencia) Then Exit Sub

            Screen6.MousePointer = MousePointerConstants.vbHourglass

            ' The query uses Val of the typed text, so an empty field searches for sequence 0.
            If Not supCreateRecordset(
             "SELECT *
                    FROM FD_FormataDocumento
                    WHERE FD_FormataDocumento.cdTipoDocumento = " & glfCdTipoDocumentoReduzido & "
                        AND FD_FormataDocumento.nrDocumento = " & glfNrDocumento & "
                        AND FD_FormataDocumento.nrSequencia = " & Val(mskSequencia.Text),
             0, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma, lrsWork) Then
                Exit Sub
            End If

            If lrsWork.EOF Then
                supSMsgBox("Sequência não cadastrada.", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly)
                mskSequencia.Text = ""
                supVoltaCampo(Me.mskSequencia)
                Exit Sub
            End If

            mskSequencia.Description = lrsWork("dsDocumento").Value

        Catch excecaoGenerica As Exception
            supTrataErro(Err, Nothing)
        Finally

            If lrsWork IsNot Nothing Then
                lrsWork.Close()
            End If
            Screen6.MousePointer = MousePointerConstants.vbDefault
        End Try

    End Sub

    ''' <summary>
    ''' Deletes the avaliação with its fatores, questões, alternativas and AV_FatorCargo rows in one
    ''' transaction, after confirmation and authorization. When
    ''' AvaliacaoVerificaExisteFuncionarioTeste returns True, nothing is deleted and only a message
    ''' is shown. The commit then closes the unused transaction and the form is still cleared.
    ''' </summary>
    Public Sub sbbButtonBar_Exclui()

        Try
            If Not supConfirmaExclusao Then
                Exit Sub
            End If

            Screen6.MousePointer = MousePointerConstants.vbHourglass

            ' Leaving here skips the transaction, and the outer Finally still restores the default
            ' mouse pointer.
            If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Exclui") Then
                Exit Sub
            End If

            Try

                supBeginTrans()

                If Not AvaliacaoVerificaExisteFuncionarioTeste(mskcdAvaliacao.Text) Then

                    If Not supCreateRecordset(
                     "DELETE FROM AV_Avaliacao
                            WHERE cdAvaliacao = " & CodigoAvaliacao(),
                     0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenTable, glbPlataforma) Then
                        supRollback()
                        Exit Sub
                    End If

                    If Not supCreateRecordset(
                     "DELETE FROM AV_Fator
                            WHERE cdAvaliacao = " & CodigoAvaliacao(),
                     0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenTable, glbPlataforma) Then
                        supRollback()
                        Exit Sub
                    End If

                    If Not supCreateRecordset(
                     "DELETE FROM AV_Questao
                            WHERE cdAvaliacao = " & CodigoAvaliacao(),
                     0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenTable, glbPlataforma) Then
                        supRollback()
                        Exit Sub
                    End If

                    If Not supCreateRecordset(
                     "DELETE FROM AV_Alternativa
                            WHERE cdAvaliacao = " & CodigoAvaliacao(),
                     0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenTable, glbPlataforma) Then
                        supRollback()
                        Exit Sub
                    End If

                    If Not supCreateRecordset(
                     "DELETE FROM AV_FatorCargo
                            WHERE cdAvaliacao = " & CodigoAvaliacao(),
                     0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenTable, glbPlataforma) Then
                        supRollback()
                        Exit Sub
                    End If
                Else
                    supSMsgBox("Existe movimento para esta avaliação.", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly)
                End If
                supCommitTrans()

            Catch excecaoLocal As Exception
                ' Any exception rolls back all five deletes and is rethrown to the outer Catch, so
                ' the form is not cleared after a failure.
                supRollback()
                Throw
            End Try

            supLimpaForm(Form)
            sbbButtonBar.Buttons("Grava").Enabled = False
            sbbButtonBar.Buttons("Exclui").Enabled = False

        Catch excecaoGenerica As Exception
            supTrataErro(Err, Nothing)
        Finally

            Screen6.MousePointer = MousePointerConstants.vbDefault
        End Try

    End Sub

    ''' <summary>
    ''' Saves the avaliação from the temporary table. It needs a description and a first factor row
    ''' with a code other than 0, then checks authorization. A failure inside the transaction rolls
    ''' back and leaves the form as it was, so the user can try again; after a commit the form is
    ''' cleared.
    ''' </summary>
    Public Sub sbbButtonBar_Grava()

        Dim lblnCancel As Boolean

        Try
            If Not supCampoPreenchido(Me.mskdsAvaliacao) Then
                Exit Sub
            End If

            ' The next three GravaTabelaWork calls write the visible alternativas, questões and
            ' fatores back to the temporary table while glfFator and glfQuestao still scope the
            ' branch on screen. Without them, edits made since the last row change would not be
            ' saved.
            Screen6.MousePointer = MousePointerConstants.vbHourglass

            'Atualiza tabela de trabalho
            Call GravaTabelaWork("Alternativa")
            Call GravaTabelaWork("Questao")
            Call GravaTabelaWork("Fator")
            ' Only row 1 of the factor grid is tested: a blank first row is refused even if later
            ' rows have codes.
            lblnCancel = False

            'Indica que é obrigatório entrar ao menos um fator
            If Val((glfArrayFator(1).codigo)) = 0 Then
                Screen6.MousePointer = MousePointerConstants.vbDefault
                supSMsgBox("Esta coluna tem conteúdo obrigatório.", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly)
                supVoltaCampo(Me.trgFator)
                trgFator.ColumnIndex = 1
                lblnCancel = True
            End If

            If lblnCancel Then
                Exit Sub
            End If

            If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") Then
                Exit Sub
            End If

            Try

                ' AV_Fator is not deleted here because GravaFator deletes it itself inside this
                ' same transaction. The header is then reinserted with the description, document
                ' key and divisor from the form and fixed values for every other column.
                supBeginTrans()

                'Exclui Questões
                If Not supCreateRecordset(
                 "DELETE FROM AV_Questao
                        WHERE cdAvaliacao = " & CodigoAvaliacao(),
                 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenTable,
                 glbPlataforma) Then
                    supRollback()
                    Exit Sub
                End If

                'Exclui Alternativas
                If Not supCreateRecordset(
                 "DELETE FROM AV_Alternativa
                        WHERE cdAvaliacao = " & CodigoAvaliacao(),
                 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenTable,
                 glbPlataforma) Then
                    supRollback()
                    Exit Sub
                End If

                'Elimina versão anterior
                If Not supCreateRecordset(
                 "DELETE FROM AV_Avaliacao WHERE cdAvaliacao = " & CodigoAvaliacao(),
                 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenTable, glbPlataforma) Then
                    supRollback()
                    Exit Sub
                End If

                'Grava Avaliação
                If Not supCreateRecordset(
                 "INSERT INTO AV_Avaliacao (
                        cdAvaliacao,
                        dsAvaliacao,
                        dtInicioValidade,
                        dtFimValidade,
                        nrTotalQuestoes,
                        inTemasEmSequencia,
                        idTpAvaliacao,
                        nrNotaMaxima,
                        inAnonima,
                        inScore,
                        inAgendaObrigatoria,
                        inSemCorrecao,
                        inSemPessoa,
                        inUsaTemas,
                        inObservacao,
                        dtPublicacao,
                        cdTipoDocumentoReduzido,
                        nrDocumento,
                        nrSequencia,
                        nrDivisorPontos)
                    VALUES (
                        " & CodigoAvaliacao() & ",
                        """ & supDuplicaAspas(mskdsAvaliacao.Text) & """,
                        Null,
                        Null,
                        0,
                        1,
                        3,
                        100,
                        0,
                        0,
                        0,
                        0,
                        0,
                        0,
                        1,
                        Null,
                        " & glfCdTipoDocumentoReduzido & ",
                        " & glfNrDocumento & ",
                        " & glfSeqDocumento & ",
                        " & supConverteNumeroFormatoAmericano(msknrDivisorPontos.Text) & ")",
                 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenTable,
                 glbPlataforma) Then
                    supRollback()
                    Exit Sub
                End If

                'Grava os arquivos
                Call GravaFator()
                ' GravaFator, GravaQuestao and GravaAlternativa each read the temporary table
                ' filled by the GravaTabelaWork calls above, so those calls must run first.
                Call GravaQuestao()
                Call GravaAlternativa()

                supCommitTrans()

            Catch excecaoLocal As Exception
                ' After the rollback the method leaves without clearing the form and without
                ' calling supTrataErro.
                supRollback()
                Exit Sub
            End Try

            supLimpaForm(Form)
            sbbButtonBar.Buttons("Grava").Enabled = False
            sbbButtonBar.Buttons("Exclui").Enabled = False

        Catch excecaoGenerica As Exception
            supTrataErro(Err, Nothing)
        Finally

            Screen6.MousePointer = MousePointerConstants.vbDefault
        End Try

    End Sub

    ''' <summary>
    ''' Prints every IndicadorFuncional with its sequências, ordered by indicator and sequence; it
    ''' does not read the avaliação on screen. An empty join shows 'Tabela vazia.' and prints
    ''' nothing. The loop stops early once glbRelatorioCancelado is True, and the report is still
    ''' finalized.
    ''' </summary>
    Public Sub sbbButtonBar_Imprime()

        Dim lrsWork As DAORecordset
        Dim lstrSQL As String

        Dim cdIndicador As String

        Try
            Screen6.MousePointer = MousePointerConstants.vbHourglass

            lstrSQL = "SELECT IndicadorFuncional.cdIndicador, IndicadorFuncional.dsIndicador, IndicadorFuncionalSequencia.nrSequencia, IndicadorFuncionalSequencia.dsSequencia
                    FROM IndicadorFuncional, IndicadorFuncionalSequencia
                    WHERE IndicadorFuncional.cdIndicador = IndicadorFuncionalSequencia.cdIndicador
                    ORDER BY IndicadorFuncional.CdIndicador, IndicadorFuncionalSequencia.nrSequencia"

            If Not supCreateRecordset(
             lstrSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma,
             lrsWork) Then
                Exit Sub
            End If

            If lrsWork.EOF Then
                supSMsgBox("Tabela vazia.", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly)
                Exit Sub
            End If

            If Not supInicializaRelatorio(
                213, "<@" & glbNomeEmpresa & "@><@" & Format6(glbDtRef, "mm/yyyy", 0, 0) & "@>",
                Nothing) Then

                Exit Sub
            End If

            ' Starting with a single space makes the first record open a group, unless an
            ' indicator code is itself a single space.
            cdIndicador = " "

            Do While Not lrsWork.EOF

                If glbRelatorioCancelado Then Exit Do

                ' A new indicator prints a blank line first and fills columns 1 and 3 with its
                ' code and description. Later sequências of the same indicator leave those columns
                ' blank, so the code appears once per group.
                If cdIndicador <> lrsWork("cdIndicador").Value Then
                    supImprimeLinha(" ", "")
                    cdIndicador = lrsWork("cdIndicador").Value
                    glbColunas(1).dsTexto = lrsWork("cdIndicador").Value
                    glbColunas(2).dsTexto = " "
                    glbColunas(3).dsTexto = lrsWork("dsIndicador").Value
                Else
                    glbColunas(1).dsTexto = " "
                    glbColunas(2).dsTexto = " "
                    glbColunas(3).dsTexto = " "
                End If
                glbColunas(4).dsTexto = " "
                ' Example: sequence 7 with text 'Base' prints as '0007-Base'.
                glbColunas(5).dsTexto = Format6(lrsWork("nrSequencia").Value, "0000", 0, 0) & "-" & lrsWork("dsSequencia").Value
                supMontaImprimeLinhaDetalhe()
                lrsWork.MoveNext()

            Loop
            Call supFinalizaRelatorio(Nothing)

        Catch excecaoGenerica As Exception
            supTrataErro(Err, Nothing)
        Finally

            If lrsWork IsNot Nothing Then
                lrsWork.Close()
            End If
            Screen6.MousePointer = MousePointerConstants.vbDefault
        End Try

    End Sub

    ''' <summary>
    ''' Disables the save, delete and copy buttons, then resets the form through Limpa_form. It is
    ''' also called after a copy ends or is refused.
    ''' </summary>
    Public Sub sbbButtonBar_Limpa()

        Try
            sbbButtonBar.Buttons("Grava").Enabled = False
            sbbButtonBar.Buttons("Exclui").Enabled = False
            sbbButtonBar.Buttons("Copia").Enabled = False

            Call Limpa_form()

        Catch excecaoGenerica As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Returns the form to its empty state for a new code. It unlocks mskcdAvaliacao, empties the
    ''' arrays and grids, zeroes the index and code cursors, and resets the document sequence and
    ''' point divisor. The temporary table keeps its rows until the next LeituraAvaliacao empties
    ''' it.
    ''' </summary>
    Private Sub Limpa_form()

        Try
            Screen6.MousePointer = MousePointerConstants.vbHourglass
            Me.mskcdAvaliacao.Enabled = True
            Me.mskcdAvaliacao.Text = ""
            Me.mskdsAvaliacao.Text = ""
            ReDim glfArrayFator(0)
            ReDim glfArrayQuestao(0)
            ReDim glfArrayAlternativa(0)

            trgFator.Rows = 0
            trgFator.Refresh(0)
            trgQuestao.Rows = 0
            trgQuestao.Refresh(0)
            trgAlternativa.Rows = 0
            trgAlternativa.Refresh(0)

            sbbButtonBar.Buttons("Grava").Enabled = False
            sbbButtonBar.Buttons("Exclui").Enabled = False

            glfIndiceFator = 0
            glfIndiceQuestao = 0
            glfIndiceAlternativa = 0

            glfFator = 0
            glfQuestao = 0
            glfAlternativa = 0

            mskSequencia.Text = "0"
            mskSequencia.Description = ""
            mskSequencia.Enabled = False

            supVoltaCampo(Me.mskcdAvaliacao)

            msknrDivisorPontos.Text = "0"
        Catch excecaoGenerica As Exception
            supTrataErro(Err, Nothing)
        Finally

            Screen6.MousePointer = MousePointerConstants.vbDefault
        End Try

    End Sub

    ''' <summary>
    ''' Copies the loaded avaliação to a new code typed by the user: AV_Avaliacao, AV_Fator,
    ''' AV_Questao, AV_Alternativa and, if confirmed, AV_FatorCargo, all in one transaction. Each
    ''' table goes through a scratch table: SELECT INTO it, UPDATE its cdAvaliacao to the new code,
    ''' INSERT it back into the source table, then DROP it. The copy reads the stored tables, not
    ''' the temporary table, so unsaved grid edits are not copied.
    ''' </summary>
    Public Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String)

        Dim lrsWork As DAORecordset

        Dim lstrCodAvaliacao As String = ""
        Dim lstrTabelaTemporaria As String

        ' One scratch name serves all five copies. Each step drops the table, so the next SELECT
        ' INTO can create it again under the same name.
        lstrTabelaTemporaria = "WorkAV" & Format6((Timer6()), "000000", 0, 0)

        Try
            DoEvents6()

            'Validação do processo
            If Me.mskcdAvaliacao.Text = "" Or Me.mskcdAvaliacao.Text = "0" Then
                'Ainda não há avaliação na tela 
                Exit Sub
            End If

            lstrCodAvaliacao = InputBox6("Informe o código da Avaliação para a qual a atual será copiada.",
                                        "Cópia de Avaliação", "", -1, -1)

            ' An empty answer, from a cancelled or blank dialog, ends the copy with no changes.
            If lstrCodAvaliacao = "" Then
                Exit Sub
            End If

            ' Non-numeric input ends quietly. The new code is converted to Short, so a number
            ' above 32767 raises an overflow that the outer Catch reports.
            If Not IsNumeric6(lstrCodAvaliacao) Then
                Exit Sub
            End If

            If supFMsgBox("M0030 - Confirma a cópia da Avaliação?",
                          MsgBoxStyle.YesNo + MsgBoxStyle.Question, 0) <> MsgBoxResult.Yes Then
                Exit Sub
            End If

            'Ja tem, não copia
            If Not supCreateRecordset("SELECT * FROM AV_Avaliacao WHERE cdAvaliacao = " & CType(lstrCodAvaliacao, Short),
                                  0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot,
                                  glbPlataforma, lrsWork) Then
                Exit Sub
            End If

            ' An existing target code is not overwritten. Its code and description are shown and
            ' the form is cleared.
            If lrsWork.RecordCount > 0 Then
                supSMsgBox("Código da Avaliação já cadastrada para:" &
                           Chr(10) &
                           Chr(10) &
                           lrsWork("cdAvaliacao").Value &
                           " - " &
                           lrsWork("dsAvaliacao").Value &
                           ".",
                           MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly)
                Call Me.sbbButtonBar_Limpa()
                Exit Sub

            Else
                lrsWork.Close()
                ' The fator-per-cargo question is asked before the transaction opens, so no prompt
                ' waits while it is open.
                Dim lblnTransferirFatorPorCargo As Boolean = supFMsgBox(
                    "M0030 - Confirma transferir os fatores cadastrados por cargo ?",
                    MsgBoxStyle.YesNo + MsgBoxStyle.Question, 0) = MsgBoxResult.Yes
                Try

                    supBeginTrans()

                    'Copia Avaliação
                    If Not supCreateRecordset("SELECT * INTO " & lstrTabelaTemporaria & "
                            FROM AV_Avaliacao
                            WHERE cdAvaliacao = " & CodigoAvaliacao(),
                                          0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenTable,
                                          glbPlataforma) Then
                        supRollback()
                        Exit Sub
                    End If

                    ' Every row in the scratch table belongs to the source avaliação, so this
                    ' UPDATE without a WHERE moves all of them to the new code.
                    If Not supCreateRecordset("UPDATE " & lstrTabelaTemporaria & "
                            SET cdAvaliacao = " & CShort(lstrCodAvaliacao),
                                          0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenTable,
                                          glbPlataforma) Then
                        supRollback()
                        Exit Sub
                    End If

                    If Not supCreateRecordset(
                        "INSERT INTO AV_Avaliacao
                            SELECT * FROM " & lstrTabelaTemporaria,
                        0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenTable,
                        glbPlataforma) Then
                        supRollback()
                        Exit Sub
                    End If

                    supCreateRecordset("DROP TABLE " & lstrTabelaTemporaria,
                                       0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenTable,
                                       glbPlataforma)

                    'Copia Fatores
                    If Not supCreateRecordset("SELECT * INTO " & lstrTabelaTemporaria & "
                            FROM AV_Fator
                            WHERE cdAvaliacao = " & CodigoAvaliacao(),
                                          0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenTable,
                                          glbPlataforma) Then
                        supRollback()
                        Exit Sub
                    End If

                    If Not supCreateRecordset(
                        "UPDATE " & lstrTabelaTemporaria & "
                            SET cdAvaliacao = " & CShort(lstrCodAvaliacao),
                        0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenTable,
                        glbPlataforma) Then
                        supRollback()
                        Exit Sub
                    End If

                    If Not supCreateRecordset(
                        "INSERT INTO AV_Fator
                            SELECT * FROM " & lstrTabelaTemporaria,
                        0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenTable,
                        glbPlataforma) Then
                        supRollback()
                        Exit Sub
                    End If

                    supCreateRecordset("DROP TABLE " & lstrTabelaTemporaria,
                                       0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenTable,
                                       glbPlataforma)

                    'Copia Questões
                    If Not supCreateRecordset("SELECT * INTO " & lstrTabelaTemporaria & "
                            FROM AV_Questao
                            WHERE cdAvaliacao = " & CodigoAvaliacao(),
                                          0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenTable,
                                          glbPlataforma) Then
                        supRollback()
                        Exit Sub
                    End If

                    If Not supCreateRecordset(
                        "UPDATE " & lstrTabelaTemporaria & "
                            SET cdAvaliacao = " & CShort(lstrCodAvaliacao),
                        0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenTable,
                        glbPlataforma) Then
                        supRollback()
                        Exit Sub
                    End If

                    If Not supCreateRecordset(
                        "INSERT INTO AV_Questao
                            SELECT * FROM " & lstrTabelaTemporaria,
                        0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenTable,
                        glbPlataforma) Then
                        supRollback()
                        Exit Sub
                    End If

                    supCreateRecordset("DROP TABLE " & lstrTabelaTemporaria,
                                       0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenTable,
                                       glbPlataforma)

                    'Copia Altrenativas
                    If Not supCreateRecordset("SELECT * INTO " & lstrTabelaTemporaria & "
                            FROM AV_Alternativa
                            WHERE cdAvaliacao = " & CodigoAvaliacao(),
                                          0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenTable,
                                          glbPlataforma) Then
                        supRollback()
                        Exit Sub
                    End If

                    If Not supCreateRecordset(
                        "UPDATE " & lstrTabelaTemporaria & "
                            SET cdAvaliacao = " & CShort(lstrCodAvaliacao),
                        0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenTable,
                        glbPlataforma) Then
                        supRollback()
                        Exit Sub
                    End If

                    If Not supCreateRecordset(
                        "INSERT INTO AV_Alternativa
                            SELECT * FROM " & lstrTabelaTemporaria,
                        0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenTable,
                        glbPlataforma) Then
                        supRollback()
                        Exit Sub
                    End If

                    supCreateRecordset("DROP TABLE " & lstrTabelaTemporaria,
                                       0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenTable,
                                       glbPlataforma)

                    'Copia Cargo x Fator
                    If lblnTransferirFatorPorCargo Then
                        ' When confirmed, the AV_FatorCargo rows are copied to the new code and
                        ' then deleted from the source avaliação, so they end up only under the
                        ' new code.
                        If Not supCreateRecordset("SELECT * INTO " & lstrTabelaTemporaria & "
                                FROM AV_FatorCargo
                                WHERE cdAvaliacao = " & CodigoAvaliacao(),
                                              0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenTable,
                                              glbPlataforma) Then
                            supRollback()
                            Exit Sub
                        End If

                        If Not supCreateRecordset(
                            "UPDATE " & lstrTabelaTemporaria & "
                                SET cdAvaliacao = " & CShort(lstrCodAvaliacao),
                            0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenTable,
                            glbPlataforma) Then
                            supRollback()
                            Exit Sub
                        End If

                        If Not supCreateRecordset(
                            "INSERT INTO AV_FatorCargo
                                SELECT * FROM " & lstrTabelaTemporaria,
                            0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenTable,
                            glbPlataforma) Then
                            supRollback()
                            Exit Sub
                        End If

                        If Not supCreateRecordset(
                            "DELETE FROM AV_FatorCargo
                                WHERE cdAvaliacao = " & CodigoAvaliacao(),
                            0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenTable,
                            glbPlataforma) Then
                            supRollback()
                            Exit Sub
                        End If

                        supCreateRecordset("DROP TABLE " & lstrTabelaTemporaria,
                                           0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenTable,
                                           glbPlataforma)

                    End If

                    supCommitTrans()

                Catch excecaoLocal As Exception
                    supRollback()
                    Throw
                End Try
            End If
            ' Reached only after the commit or after a refused target code; a failed step leaves
            ' through Exit Sub or the outer Catch first.
            supSMsgBox("Fim da cópia.", MsgBoxStyle.Information + MsgBoxStyle.OkOnly)

            Call Me.sbbButtonBar_Limpa()

        Catch excecaoGenerica As Exception
            supTrataErro(Err, Nothing)
        Finally
            If lrsWork IsNot Nothing Then
                lrsWork.Close()
            End If
            Screen6.MousePointer = MousePointerConstants.vbDefault
        End Try

    End Sub

    ''' <summary>
    ''' Removes the selected alternativa from the array and rewrites the alternativas of the current
    ''' questão in the temporary table. It acts only while the Exclui button is enabled, which
    ''' mskcdAvaliacao_Leave allows only for an avaliação already on file and with delete
    ''' permission.
    ''' </summary>
    Public Sub trgAlternativa_RowDelete(ByVal Row As Integer)

        Try
            If Not sbbButtonBar.Buttons("Exclui").Enabled Then
                Exit Sub
            End If

            'Lendo Fator e Questao
            glfLendoFator = True

            'Exclui a linha de dados
            If trgAlternativa.RowIndex > 0 Then
                ' Shifts the later entries one slot left, then drops the last slot. For example,
                ' with 4 rows and row 2 selected, entries 3 and 4 move to 2 and 3 and the array
                ' shrinks to 3.
                For I As Short = trgAlternativa.RowIndex + 1 To trgAlternativa.Rows
                    glfArrayAlternativa(I - 1) = glfArrayAlternativa(I)
                Next I
                ReDim Preserve glfArrayAlternativa(UBound6(glfArrayAlternativa, 1) - 1)
                ' If the only row was removed, trgAlternativa_RowInsert adds a blank row so the
                ' grid keeps a line to type into.
                If UBound6(glfArrayAlternativa, 1) = 0 Then
                    trgAlternativa_RowInsert(0)
                End If

                'Atualiza tabela de trabalho
                trgAlternativa.Rows = UBound6(glfArrayAlternativa, 1)
                trgAlternativa.Refresh(0)

                ' Rewrites the alternativas of glfFator/glfQuestao, so the removed one is no
                ' longer in the temporary table and will not be saved.
                Call GravaTabelaWork("Alternativa")
            End If

            glfLendoFator = False

        Catch excecaoGenerica As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Supplies grid cell text from the array for the given row: columns 1 to 4 are code,
    ''' description, digitacao and weight. Trim turns the numeric fields into text.
    ''' </summary>
    Public Sub trgAlternativa_Fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String) Handles trgAlternativa.Fetch

        Try
            Select Case col
                Case 1
                    Value = Trim(glfArrayAlternativa(Row).codigo)
                Case 2
                    Value = Trim(glfArrayAlternativa(Row).Descricao)
                Case 3
                    Value = Trim(glfArrayAlternativa(Row).digitacao)
                Case 4
                    Value = Trim(glfArrayAlternativa(Row).PESO)
            End Select
        Catch excecaoGenerica As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Appends a blank entry with code 0 at the end of the array, whatever Row the grid passes. It
    ''' is stored only after a code above 0 is typed.
    ''' </summary>
    Public Sub trgAlternativa_RowInsert(ByVal Row As Integer)

        Try
            'Inclui uma linha no array
            ReDim Preserve glfArrayAlternativa(UBound6(glfArrayAlternativa, 1) + 1)
            trgAlternativa.Rows = UBound6(glfArrayAlternativa, 1)
            trgAlternativa.Refresh(0)
        Catch excecaoGenerica As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Writes alternativa edits to the temporary table when focus leaves the grid; a code of '0' in
    ''' mskcdAvaliacao skips it.
    ''' </summary>
    Public Sub trgAlternativa_Leave()

        Try
            'Validação do processo
            If mskcdAvaliacao.Text = "0" Then
                Exit Sub
            End If

            Call GravaTabelaWork("Alternativa")

        Catch excecaoGenerica As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Copies a validated cell into glfArrayAlternativa. Column 1 refuses a code already used by
    ''' another row of this questão, and column 3 refuses an empty digitacao; both set Cancel to
    ''' keep the edit open. Assigning Value to the Integer code or the Double weight converts the
    ''' text, and non-numeric text raises an exception that the Catch reports.
    ''' </summary>
    Public Sub trgAlternativa_CellValidate(ByRef Row As Integer,
                                           ByRef col As Short,
                                           ByRef Value As String,
                                           ByRef Cancel As Boolean) Handles trgAlternativa.CellValidate

        Try
            If Not supValidaCampo(Me.trgAlternativa) Then
                Exit Sub
            End If

            Dim I As Short

            Select Case col
                Case 1
                    If Value = "" Then Exit Sub

                    ' Value is compared as a number against codigo. The row being edited is
                    ' skipped, so entering its own code again passes.
                    For I = 1 To UBound6(glfArrayAlternativa, 1)
                        If glfArrayAlternativa(I).codigo = Value And I <> Row Then
                            supSMsgBox("Código já cadastrado.", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly)
                            SendKeys("{HOME}", False)
                            Cancel = True
                            Exit Sub
                        End If
                    Next I

                    ' The code is stored only after the duplicate scan, so a rejected code leaves
                    ' the previous one in the array. Refresh redraws only the edited row.
                    glfArrayAlternativa(Row).codigo = Value
                    trgAlternativa.Refresh(trgAlternativa.RowIndex)
                Case 2
                    glfArrayAlternativa(Row).Descricao = Value
                    trgAlternativa.Refresh(trgAlternativa.RowIndex)
                Case 3
                    If Value = "" Then
                        supSMsgBox("Este campo tem conteúdo obrigatório.", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly)
                        trgAlternativa.ColumnIndex = 3
                        Cancel = True
                        Exit Sub
                    End If

                    glfArrayAlternativa(Row).digitacao = Value
                    trgAlternativa.Refresh(trgAlternativa.RowIndex)
                Case 4
                    glfArrayAlternativa(Row).PESO = Value
                    trgAlternativa.Refresh(trgAlternativa.RowIndex)
            End Select

        Catch excecaoGenerica As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Removes the selected factor and its branch from the work data, then shows the questões and
    ''' alternativas of the factor now selected. Like the other row deletes, it acts only while
    ''' Exclui is enabled. glfLendoFator is set so trgQuestao_RowChange, raised while questões are
    ''' reloaded, returns without saving.
    ''' </summary>
    Public Sub trgFator_RowDelete(ByVal Row As Integer)

        Try
            If Not sbbButtonBar.Buttons("Exclui").Enabled Then
                Exit Sub
            End If

            'Lendo Fator e Questao
            glfLendoFator = True

            'Exclui a linha de dados
            If trgFator.RowIndex > 0 Then
                ' Same left shift as in the alternativa delete. For example, deleting row 1 of 3
                ' moves entries 2 and 3 into slots 1 and 2.
                For I As Short = trgFator.RowIndex + 1 To trgFator.Rows
                    glfArrayFator(I - 1) = glfArrayFator(I)
                Next I
                ReDim Preserve glfArrayFator(UBound6(glfArrayFator, 1) - 1)
                ' After the array shrinks, GravaTabelaWork("Fator") rewrites the factor rows
                ' without the removed one. The DELETE on cdFator = glfFator then removes the
                ' questão and alternativa rows stored under glfFator, the code recorded when the
                ' removed row was selected.
                If UBound6(glfArrayFator, 1) = 0 Then
                    trgFator_RowInsert(0)
                End If

                'Atualiza tabela de trabalho
                Call GravaTabelaWork("Fator")

                'Atualiza bases do banco
                If Not supCreateRecordset(
                 "DELETE FROM " & glfNomeTabela & "
                        WHERE cdAvaliacao = " & CodigoAvaliacao() & "
                            AND cdFator = " & glfFator,
                 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenTable, glbPlataforma) Then
                End If

                'Atualiza grid
                trgFator.Rows = UBound6(glfArrayFator, 1)
                trgFator.Refresh(0)

                'Lê questões do novo fator
                If UBound6(glfArrayFator, 1) > 0 Then
                    ' The grid's RowIndex after the refresh picks which factor's questões are
                    ' read.
                    LeituraQuestao(mskcdAvaliacao.Text, glfArrayFator(trgFator.RowIndex).codigo)

                    'Lê alternativas da primeira questão 
                    If UBound6(glfArrayQuestao, 1) > 0 Then
                        LeituraAlternativa(mskcdAvaliacao.Text, glfArrayFator(trgFator.RowIndex).codigo,
                                           glfArrayQuestao(1).codigo)
                    End If
                End If
            End If

            glfLendoFator = False

        Catch excecaoGenerica As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Columns 1 to 3 show the code, description and weight of the factor in that row.
    ''' </summary>
    Public Sub trgFator_Fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String) Handles trgFator.Fetch

        Try
            Select Case col
                Case 1
                    Value = Trim(glfArrayFator(Row).codigo)
                Case 2
                    Value = Trim(glfArrayFator(Row).Descricao)
                Case 3
                    Value = Trim(glfArrayFator(Row).PESO)
            End Select
        Catch excecaoGenerica As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Appends a blank factor with code 0. The lower grids stay disabled for it until
    ''' trgFator_CellValidate gives it a code and the row is selected again.
    ''' </summary>
    Public Sub trgFator_RowInsert(ByVal Row As Integer)

        Try
            'Inclui uma linha no array
            ReDim Preserve glfArrayFator(UBound6(glfArrayFator, 1) + 1)
            trgFator.Rows = UBound6(glfArrayFator, 1)
            trgFator.Refresh(0)

        Catch excecaoGenerica As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Moves the editing branch to the newly selected factor. It first saves the visible
    ''' alternativas, questões and fatores to the temporary table under the previous glfFator and
    ''' glfQuestao, then empties and reloads the lower grids for the new factor and its first
    ''' questão, and moves the cursors last. It does nothing while an avaliação is loading.
    ''' </summary>
    Public Sub trgFator_RowChange() Handles trgFator.RowChange

        Try
            'Validação do processo
            If glfLendoAvaliacao Then
                Exit Sub
            End If

            'Entrada na rotina
            glfLendoFator = True

            'Atualiza tabela de trabalho
            Call GravaTabelaWork("Alternativa")
            ' Saving before the arrays are cleared is what keeps edits on the previous factor.
            Call GravaTabelaWork("Questao")
            Call GravaTabelaWork("Fator")

            'Limpa arrays
            ReDim glfArrayQuestao(0)
            ReDim glfArrayAlternativa(0)

            'Limpa grids
            trgAlternativa.Clear()
            trgQuestao.Clear()

            'Lê questão a partir do novo fator
            If UBound6(glfArrayFator, 1) > 0 Then
                ' glfLendoFator is True here, so the questão grid's RowChange, raised as
                ' LeituraQuestao positions the grid, returns early and does not save the
                ' half-filled arrays.
                LeituraQuestao(mskcdAvaliacao.Text, glfArrayFator(trgFator.RowIndex).codigo)

                'Lê alternativa da primeira questão 
                If UBound6(glfArrayQuestao, 1) > 0 Then
                    LeituraAlternativa(mskcdAvaliacao.Text, glfArrayFator(trgFator.RowIndex).codigo,
                                       glfArrayQuestao(1).codigo)
                End If
            End If

            'Cria 1 linha de Questao se não tiver nada
            If UBound6(glfArrayQuestao, 1) <= 0 Then
                ' A factor with no questões gets one blank questão row to type into.
                ReDim Preserve glfArrayQuestao(UBound6(glfArrayQuestao, 1) + 1)
                trgQuestao.Rows = UBound6(glfArrayQuestao, 1)
            End If

            'Atualiza tabela
            trgQuestao.Refresh(0)
            ' TopRow is set late-bound through CObj, and only on the desktop, scrolling each lower
            ' grid back to its first row.
            If supAmbienteDesktop() Then
                CObj(trgQuestao).TopRow = 1
            End If
            'Atualiza tabela
            If UBound6(glfArrayAlternativa, 1) < 0 Then
                ReDim Preserve glfArrayAlternativa(UBound6(glfArrayAlternativa, 1) + 1)
                trgAlternativa.Rows = UBound6(glfArrayAlternativa, 1)
            End If
            trgAlternativa.Refresh(0)
            If supAmbienteDesktop() Then
                CObj(trgAlternativa).TopRow = 1
            End If

            'Habilita ou desabilita grid de acordo com o conteúdo
            If Val(glfArrayFator(trgFator.RowIndex).codigo) = 0 Then
                ' A factor row without a code cannot own questões or alternativas yet, so both
                ' lower grids are disabled until it has one.
                trgQuestao.Enabled = False
                trgAlternativa.Enabled = False
            Else
                trgQuestao.Enabled = True
                trgAlternativa.Enabled = True
            End If

            glfIndiceFator = trgFator.RowIndex
            glfIndiceQuestao = trgQuestao.RowIndex
            glfIndiceAlternativa = trgAlternativa.RowIndex

            ' These codes become the scope of the next GravaTabelaWork calls.
            glfFator = glfArrayFator(trgFator.RowIndex).codigo
            glfQuestao = glfArrayQuestao(trgQuestao.RowIndex).codigo
            glfAlternativa = glfArrayAlternativa(trgAlternativa.RowIndex).codigo

            glfLendoFator = False
        Catch excecaoGenerica As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Copies a validated cell into glfArrayFator. Column 1 refuses a code already used by another
    ''' factor and sets Cancel, and columns 2 and 3 take the description and weight. The change
    ''' reaches the temporary table at the next GravaTabelaWork("Fator").
    ''' </summary>
    Public Sub trgFator_CellValidate(ByRef Row As Integer,
                                     ByRef col As Short,
                                     ByRef Value As String,
                                     ByRef Cancel As Boolean) Handles trgFator.CellValidate

        Try
            If Not supValidaCampo(trgFator) Then
                Exit Sub
            End If

            Dim I As Short

            Select Case col
                Case 1
                    If Value = "" Then Exit Sub

                    For I = 1 To UBound6(glfArrayFator, 1)
                        If glfArrayFator(I).codigo = Value And I <> Row Then
                            supSMsgBox("Código já cadastrado.", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly)
                            SendKeys("{HOME}", False)
                            Cancel = True
                            Exit Sub
                        End If
                    Next I

                    ' The code is stored only after the duplicate scan, so a rejected code leaves
                    ' the previous one in place.
                    glfArrayFator(Row).codigo = Value
                    trgFator.Refresh(trgFator.RowIndex)
                Case 2
                    glfArrayFator(Row).Descricao = Value
                    trgFator.Refresh(trgFator.RowIndex)
                Case 3
                    glfArrayFator(Row).PESO = Value
                    trgFator.Refresh(trgFator.RowIndex)
            End Select

        Catch excecaoGenerica As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Removes the selected questão and rewrites the current factor's questões in the temporary
    ''' table. It then deletes the alternativas stored under glfQuestao, the code of the removed
    ''' questão, and reads the alternativas of the questão the grid now points to. It acts only
    ''' while Exclui is enabled.
    ''' </summary>
    Public Sub trgQuestao_RowDelete(ByVal Row As Integer)

        Try
            If Not sbbButtonBar.Buttons("Exclui").Enabled Then
                Exit Sub
            End If

            'Exclui a linha de dados
            If trgQuestao.RowIndex > 0 Then
                ' Same left shift as in the other row deletes. For example, deleting row 3 of 3
                ' copies nothing and only drops the last slot.
                For I As Short = trgQuestao.RowIndex + 1 To trgQuestao.Rows
                    glfArrayQuestao(I - 1) = glfArrayQuestao(I)
                Next I
                ReDim Preserve glfArrayQuestao(UBound6(glfArrayQuestao, 1) - 1)
                ' Keeps one blank questão row when the last one is removed.
                If UBound6(glfArrayQuestao, 1) = 0 Then
                    trgQuestao_RowInsert(0)
                End If

                'Atualiza base
                Call GravaTabelaWork("Questao")

                'Atualiza bases do banco
                If Not supCreateRecordset(
                 "DELETE FROM " & glfNomeTabela & "
                        WHERE cdAvaliacao = " & CodigoAvaliacao() & "
                            AND cdFator = " & glfFator & "
                            AND cdQuestao = " & glfQuestao & "
                            AND cdAlternativa > 0",
                 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenTable, glbPlataforma) Then
                End If

                'Atualiza grid
                trgQuestao.Rows = UBound6(glfArrayQuestao, 1)
                trgQuestao.Refresh(0)

                'Lê alternativas da primeira questão 
                If UBound6(glfArrayQuestao, 1) > 0 Then
                    ' The alternativas shown afterwards belong to the questão at the grid's
                    ' current row.
                    LeituraAlternativa(mskcdAvaliacao.Text, glfArrayFator(trgFator.RowIndex).codigo,
                                       glfArrayQuestao(trgQuestao.RowIndex).codigo)
                End If
            End If

        Catch excecaoGenerica As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Columns 1 to 3 show the code, description and weight of the questão in that row.
    ''' </summary>
    Public Sub trgQuestao_Fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String) Handles trgQuestao.Fetch

        Try
            Select Case col
                Case 1
                    Value = Trim(glfArrayQuestao(Row).codigo)
                Case 2
                    Value = Trim(glfArrayQuestao(Row).Descricao)
                Case 3
                    Value = Trim(glfArrayQuestao(Row).PESO)
            End Select
        Catch excecaoGenerica As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Appends a blank questão with code 0. It is written to the temporary table only after a code
    ''' above 0 is entered.
    ''' </summary>
    Public Sub trgQuestao_RowInsert(ByVal Row As Integer)

        Try
            'Inclui uma linha no array
            ReDim Preserve glfArrayQuestao(UBound6(glfArrayQuestao, 1) + 1)
            trgQuestao.Rows = UBound6(glfArrayQuestao, 1)
            trgQuestao.Refresh(0)
        Catch excecaoGenerica As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Moves the editing branch to another questão of the current factor. It saves the alternativas
    ''' and questões under the previous glfQuestao, reloads the alternativas of the new questão, and
    ''' updates the cursors last.
    ''' </summary>
    Public Sub trgQuestao_RowChange() Handles trgQuestao.RowChange

        Try
            'Validação do processo
            If glfLendoAvaliacao Then
                Exit Sub
            End If
            ' It returns early while a factor is being loaded, because trgFator_RowChange and
            ' trgFator_RowDelete set the questão row themselves and save the arrays in their own
            ' order.
            If glfLendoFator Then
                Exit Sub
            End If

            'Atualiza tabela de trabalho
            Call GravaTabelaWork("Alternativa")
            ' Saving before the alternativa array is cleared keeps edits made under the previous
            ' questão.
            Call GravaTabelaWork("Questao")

            'Limpa var
            ReDim glfArrayAlternativa(0)
            trgAlternativa.Clear()

            'Lê Alternativas a partir da Questão 
            If UBound6(glfArrayQuestao, 1) > 0 Then
                LeituraAlternativa(mskcdAvaliacao.Text, glfArrayFator(trgFator.RowIndex).codigo,
                                   glfArrayQuestao(trgQuestao.RowIndex).codigo)
            End If

            'Cria 1 linha de Alternativa se não tiver nada
            If UBound6(glfArrayAlternativa, 1) = 0 Then
                ' A questão with no alternativas gets one blank row to type into.
                ReDim Preserve glfArrayAlternativa(UBound6(glfArrayAlternativa, 1) + 1)
                trgAlternativa.Rows = UBound6(glfArrayAlternativa, 1)
            End If

            'Atualiza tabela
            trgAlternativa.Refresh(0)
            If supAmbienteDesktop() Then
                CObj(trgAlternativa).TopRow = 1
            End If

            'Habilita ou desabilita grid de acordo com o conteúdo
            If Val(glfArrayQuestao(trgQuestao.RowIndex).codigo) = 0 Then
                ' A questão without a code disables the alternativa grid until it gets one.
                trgAlternativa.Enabled = False
            Else
                trgAlternativa.Enabled = True
            End If

            'Atualiza índices
            glfIndiceFator = trgFator.RowIndex
            glfIndiceQuestao = trgQuestao.RowIndex
            glfIndiceAlternativa = trgAlternativa.RowIndex
            ' These codes become the scope of the next GravaTabelaWork calls.
            glfFator = glfArrayFator(trgFator.RowIndex).codigo
            glfQuestao = glfArrayQuestao(trgQuestao.RowIndex).codigo
            glfAlternativa = glfArrayAlternativa(trgAlternativa.RowIndex).codigo

        Catch excecaoGenerica As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Column 1 rejects a questão code already present under this factor and sets Cancel, and
    ''' columns 2 and 3 store the description and weight. The array changes only here; it reaches
    ''' the temporary table at the next GravaTabelaWork("Questao").
    ''' </summary>
    Public Sub trgQuestao_CellValidate(ByRef Row As Integer,
                                       ByRef col As Short,
                                       ByRef Value As String,
                                       ByRef Cancel As Boolean) Handles trgQuestao.CellValidate

        Try
            If Not supValidaCampo(trgQuestao) Then
                Exit Sub
            End If

            Dim I As Short

            Select Case col
                Case 1
                    If Value = "" Then Exit Sub

                    For I = 1 To UBound6(glfArrayQuestao, 1)
                        If glfArrayQuestao(I).codigo = Value And I <> Row Then
                            supSMsgBox("Questão já cadastrada.", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly)
                            SendKeys("{HOME}", False)
                            Cancel = True
                            Exit Sub
                        End If
                    Next I

                    glfArrayQuestao(Row).codigo = Value
                    trgQuestao.Refresh(trgQuestao.RowIndex)
                Case 2
                    glfArrayQuestao(Row).Descricao = Value
                    trgQuestao.Refresh(trgQuestao.RowIndex)
                Case 3
                    glfArrayQuestao(Row).PESO = Value
                    trgQuestao.Refresh(trgQuestao.RowIndex)
            End Select

        Catch excecaoGenerica As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

End Class
