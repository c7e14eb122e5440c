' Adds a numeric column to the department grid and reads, writes and deletes each department's
' value in DORVOLIX_PARAMETRIZACAO_UG. Ler first finds the org chart's parametrized level in
' DORVOLIX_PARAMETRIZACAO_UG_NIVEL. It then loads the department's stored value into the
' LotacaoModel and sets PermiteInformarUG, which Evento later reads to lock or unlock the column.
' So Init must run before Evento, and Ler before Evento for each row. Gravar inserts or updates
' the row keyed by org chart, department and level-row ID, and Excluir removes rows by exact or
' prefix match on the department code.
Imports SUControls
Imports SULibrary
Imports VBLibrary
Imports GP.Comum
Imports GP.DAO
Imports GP.Dominio

''' <summary>
''' Department screen hooks. Adds a UG column to trgLotacao and keeps one DORVOLIX_PARAMETRIZACAO_UG row
''' per org chart, department and level row. The column is editable only on the parametrized level.
''' </summary>
Public Class clsTriggerFENRETECLotacao
    Implements ITriggerTCE

    Dim locForm As VB6Form
    Dim locGrid As SUGrid
    ''' <summary>
    ''' Kept after Init so that Evento can switch its Editable flag for the row being edited.
    ''' </summary>
    Dim locColUG As SUGridColumn


    ''' <summary>
    ''' Must run before Evento, which uses the column created here.
    ''' </summary>
    Public Sub Init(ByRef parForm As VBLibrary.VB6Form) Implements ITriggerTCE.Init

        locForm = parForm
        ' The form must host an SUGrid named trgLotacao, or the cast fails.
        locGrid = CType(parForm.Controls("trgLotacao"), SUGrid)

        Call CriarColunaUG(locGrid)

    End Sub

    Private Sub CriarColunaUG(parGrid As SUGrid)
        locColUG = New SUGridColumn
        locColUG.DataType = SUGridColumnDataType.suGridNumeric
        locColUG.Editable = True
        locColUG.Header = "UG"
        locColUG.Length = 15
        ' Fifteen digit placeholders match Length 15, so at most 15 digits can be typed.
        locColUG.Mask = "###############"
        locColUG.Scrollbar = SUGridScrollBar.suGridScrollNone
        locColUG.VListStyle = 0
        ' A zero entry is not taken as a value; Gravar also treats a zero code as nothing to
        ' store.
        locColUG.ZeroIsValid = False

        ' ColumnCount + 1 appends the column after the last existing one in the first layout.
        parGrid.Layouts(1).Columns.Insert(parGrid.Layouts(1).ColumnCount + 1, locColUG)
    End Sub

    Public Sub Ler(parParametros As SULibrary.clsContainer) Implements ITriggerTCE.Ler

        ' The level has to be known first because LerUG compares the row's NrNivel against it.
        Dim locNivelParametrizado As Integer = LerNivelParametrizado(parParametros)

        LerUG(parParametros, locNivelParametrizado)

    End Sub

    ''' <summary>
    ''' Shares the global glbSnapShot with LerNivelParametrizado, so the two must run one after the
    ''' other, each closing it before the next opens it.
    ''' </summary>
    Private Shared Sub LerUG(ByRef parParametros As clsContainer, ByVal parNivelParametrizado As Integer)
        Try
            Dim locCdOrganograma As Integer = parParametros.FieldByName("CdOrganograma").AsInteger
            Dim locCdLotacaoFilho As String = parParametros.FieldByName("CdLotacao").AsString
            Dim locCdNivel As Integer = parParametros.FieldByName("CdNivel").AsInteger
            Dim locLotacaoModel As LotacaoModel = CType(parParametros.FieldByName("LotacaoModel").Value, LotacaoModel)

            Dim locSQL As String
            ' The last condition switches the level filter off when CdNivel is 0, so any level row
            ' of the org chart matches; CdNivel 4 matches only rows joined to level 4. Quotes in
            ' the department code are doubled before it is embedded.
            locSQL = String.Format("SELECT PUG.ID
                              ,PUG.CD_UNIDADE_GESTORA
                          FROM DORVOLIX_PARAMETRIZACAO_UG AS PUG WITH(NOLOCK)
                            INNER JOIN DORVOLIX_PARAMETRIZACAO_UG_NIVEL AS PUGN WITH(NOLOCK) ON PUGN.CD_ORGANOGRAMA = PUG.CD_ORGANOGRAMA
                                                                                        AND PUGN.ID = PUG.CD_PARAMETRIZACAO_UG_NIVEL
                          WHERE 
	                        PUG.CD_ORGANOGRAMA = {0}
                          AND
                            PUG.CD_LOTACAO = '{1}'
                          AND 
                            (PUGN.CD_NIVEL = {2} OR {3} = 0)", locCdOrganograma, Replace(locCdLotacaoFilho, "'", "''"), locCdNivel, locCdNivel)

            ' A 0 result from supCreateRecordset is treated as failure; the Finally still closes
            ' glbSnapShot.
            If supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpOpenSnapshot, glbPlataforma) = 0 Then
                Throw New Exception(String.Format("Erro ao carregar a UG parametrizada para a lotacao {0}.", locCdLotacaoFilho))
            End If

            ' Only the first row is used; with no row, Ug keeps whatever value the model already
            ' held.
            If Not glbSnapShot.EOF AndAlso (glbSnapShot("CD_UNIDADE_GESTORA").Value IsNot Nothing) Then
                locLotacaoModel.Ug = CStr(glbSnapShot("CD_UNIDADE_GESTORA").Value)
            End If
            ' Example: parametrized level 3 and NrNivel 3 give True, and NrNivel 2 gives False.
            ' With no parametrized level the comparison is against 0.
            locLotacaoModel.PermiteInformarUG = locLotacaoModel.NrNivel = parNivelParametrizado

        Finally
            glbSnapShot.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Returns CD_NIVEL from the first DORVOLIX_PARAMETRIZACAO_UG_NIVEL row of the org chart, or 0
    ''' when there is no row or the value is null.
    ''' </summary>
    Private Function LerNivelParametrizado(ByRef parParametros As clsContainer) As Integer
        Dim locNivelParametrizado As Integer
        Try
            Dim locOrganograma As Integer = parParametros.FieldByName("CdOrganograma").AsInteger
            Dim locSql As String = String.Format("SELECT CD_NIVEL 
                           FROM DORVOLIX_PARAMETRIZACAO_UG_NIVEL WITH (NOLOCK)
                           WHERE CD_ORGANOGRAMA = {0}", locOrganograma)


            If supCreateRecordset(locSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpOpenSnapshot, glbPlataforma) = 0 Then
                Throw New Exception(String.Format("Erro ao carregar o nível parametrizado para o organograma {0}.", locOrganograma))
            End If

            If Not glbSnapShot.EOF AndAlso (glbSnapShot("CD_NIVEL").Value IsNot Nothing) Then
                locNivelParametrizado = CInt(glbSnapShot("CD_NIVEL").Value)
            Else
                locNivelParametrizado = 0
            End If

        Finally
            glbSnapShot.Close()
        End Try

        Return locNivelParametrizado

    End Function

    Public Sub LimparForm() Implements ITriggerTCE.LimparForm

    End Sub


    ''' <summary>
    ''' Depends on Ler having set PermiteInformarUG on the same model, so the UG column is editable
    ''' only on rows of the parametrized level.
    ''' </summary>
    Public Sub Evento(parParametros As SULibrary.clsContainer) Implements ITriggerTCE.Evento
        Dim locLotacaoModel As LotacaoModel = CType(parParametros.FieldByName("LotacaoModel").Value, LotacaoModel)
        Me.locColUG.Editable = locLotacaoModel.PermiteInformarUG
    End Sub

    Public Function HeightCamposTCE() As Short Implements ITriggerTCE.HeightCamposTCE
        ' Nothing converts to 0 for a Short.
        Return Nothing
    End Function

    Public Function Gravar(parIncluir As Boolean, parParametros As SULibrary.clsContainer) As Boolean Implements ITriggerTCE.Gravar
        ' Runs before the UG check, so the work-location row can be created even when Gravar then
        ' returns False.
        InserirUnidadeOrcamentaria(parParametros)

        ' A blank or zero code means there is nothing to store; for example "000" gives Val 0 and
        ' the method returns False.
        If String.IsNullOrEmpty(parParametros.FieldByName("CdUnidadeGestora").AsString.Trim()) OrElse
                Val(parParametros.FieldByName("CdUnidadeGestora").AsString) = 0 Then
            Return False
        End If

        Dim locSql As String
        Dim locCdPerentesco As Integer
        Dim locRs As DAORecordset
        Try

            ' Finds the ID of the org chart's level row; if there is none, locCdPerentesco stays 0
            ' and is used as is in the key below.
            locSql = String.Format("
SELECT ID 
FROM DORVOLIX_PARAMETRIZACAO_UG_NIVEL WITH (NOLOCK) 
WHERE CD_ORGANOGRAMA = {0}", parParametros.FieldByName("CdOrganograma").AsInteger)
            funConsultaSQLEx(locSql, 512, glbDatabaseEmpresaODBC, locRs)
            If Not locRs.EOF AndAlso (locRs("ID").Value IsNot Nothing) Then
                locCdPerentesco = CInt(locRs("ID").Value)
            End If

            locSql = String.Format("
SELECT TOP 1 1 
FROM DORVOLIX_PARAMETRIZACAO_UG
WHERE CD_ORGANOGRAMA = {0}
  AND CD_LOTACAO = '{1}'
  AND CD_PARAMETRIZACAO_UG_NIVEL = {2}", parParametros.FieldByName("CdOrganograma").AsInteger,
                  Replace(parParametros.FieldByName("CdLotacao").AsString, "'", "''"), locCdPerentesco)

            ' The incoming parIncluir is replaced by an existence check on the three-part key, so
            ' the choice between INSERT and UPDATE depends only on what the table holds.
            parIncluir = Not supExisteSQL(locSql, 512, glbDatabaseEmpresaODBC)
            If parIncluir Then
                locSql = String.Format("INSERT INTO DORVOLIX_PARAMETRIZACAO_UG (CD_UNIDADE_GESTORA, CD_ORGANOGRAMA, CD_LOTACAO,CD_PARAMETRIZACAO_UG_NIVEL)
                   VALUES (
                        '{0}',
                         {1},
                         '{2}',
                         {3})", Replace(parParametros.FieldByName("CdUnidadeGestora").AsString, "'", "''"), parParametros.FieldByName("CdOrganograma").AsInteger,
                        Replace(parParametros.FieldByName("CdLotacao").AsString, "'", "''"), locCdPerentesco)


            Else
                locSql = String.Format("
UPDATE DORVOLIX_PARAMETRIZACAO_UG SET
    CD_UNIDADE_GESTORA = '{0}'
WHERE CD_ORGANOGRAMA = {1}
  AND CD_LOTACAO = '{2}'
  AND CD_PARAMETRIZACAO_UG_NIVEL = {3}
", Replace(parParametros.FieldByName("CdUnidadeGestora").AsString, "'", "''"), parParametros.FieldByName("CdOrganograma").AsInteger,
                        Replace(parParametros.FieldByName("CdLotacao").AsString, "'", "''"), locCdPerentesco)
            End If

            funExecutaSQLEx(locSql, 512, glbDatabaseEmpresaODBC)

            Return True
        Finally
            ' Closes the lookup recordset even when an exception interrupts the save.
            FecharRecordSet(locRs)
        End Try

    End Function

    ''' <summary>
    ''' Makes sure a DORVOLIX_LOCAL_TRABALHO_UNIDADE_ORCAMENTARIA row exists for cdLocal. If none
    ''' exists it inserts one with an empty CD_UNIDADE_ORCAMENTARIA. A cdLocal of 0 skips
    ''' everything, and an existing row is left untouched.
    ''' </summary>
    Private Sub InserirUnidadeOrcamentaria(parParametros As clsContainer)
        Dim cdLocal As Integer = parParametros.FieldByName("cdLocal").AsInteger

        If (cdLocal = 0) Then
            Exit Sub
        End If

        Dim locSql As String = $"
SELECT 
    CD_LOCAL_TRABALHO
FROM DORVOLIX_LOCAL_TRABALHO_UNIDADE_ORCAMENTARIA
WHERE CD_LOCAL_TRABALHO = {cdLocal}"

        Dim locRs As DAORecordset = glbDatabaseEmpresaODBC.ConsultarSql(locSql)
        Try
            If Not locRs.EOF Then
                Exit Sub
            End If

            locSql = $"
INSERT INTO DORVOLIX_LOCAL_TRABALHO_UNIDADE_ORCAMENTARIA (
    CD_LOCAL_TRABALHO,
    CD_UNIDADE_ORCAMENTARIA)
VALUES(
    {cdLocal},
    '')"

            funExecutaSQLEx(locSql, 512, glbDatabaseEmpresaODBC)

        Finally
            FecharRecordSet(locRs)
        End Try

    End Sub

    Public Function Excluir(parParametros As SULibrary.clsContainer) As Boolean Implements ITriggerTCE.Excluir

        Dim locSql As String

        ' CdNivel 0 widens the delete: with a department code it removes that code and every code
        ' that starts with it, so "01" also removes "0102". With no code it removes every row of
        ' the org chart.
        If parParametros.FieldByName("CdNivel").AsInteger = 0 Then
            If Not String.IsNullOrEmpty(parParametros.FieldByName("CdLotacao").AsString) Then
                locSql = String.Format("DELETE FROM DORVOLIX_PARAMETRIZACAO_UG 
                           WHERE CD_ORGANOGRAMA = {0}
                             AND CD_LOTACAO LIKE '{1}%'", parParametros.FieldByName("CdOrganograma").AsInteger, Replace(parParametros.FieldByName("CdLotacao").AsString, "'", "''"))
            Else
                locSql = String.Format("DELETE FROM DORVOLIX_PARAMETRIZACAO_UG 
                           WHERE CD_ORGANOGRAMA = {0}", parParametros.FieldByName("CdOrganograma").AsInteger)
            End If
        Else
            ' On any other level only the exact department row is deleted.
            locSql = String.Format("DELETE FROM DORVOLIX_PARAMETRIZACAO_UG 
                       WHERE CD_ORGANOGRAMA = {0}
                         AND CD_LOTACAO = '{1}'", parParametros.FieldByName("CdOrganograma").AsInteger, Replace(parParametros.FieldByName("CdLotacao").AsString, "'", "''"))
        End If

        ' A failed delete raises an exception instead of returning False.
        If Not supExecutaSQL(locSql, 0, glbDatabaseEmpresaODBC) Then
            Throw New ApplicationException("Erro ao excluir a parametrização de UG.")
        End If

        Return True
    End Function

    Public Function ValidarCampos() As Boolean Implements ITriggerTCE.ValidarCampos
        ' Nothing converts to False for a Boolean.
        Return Nothing
    End Function

    Public Function Critica(parParametros As SULibrary.clsContainer) As Boolean Implements ITriggerTCE.Critica
        Return True
    End Function

    Public Function PodeInserirExcluirLinhaNoGrid(grid As SUGrid) As Boolean Implements ITriggerTCE.PodeInserirExcluirLinhaNoGrid
        Return True
    End Function

    Public Function CriticaExcluir(parParametros As SULibrary.clsContainer) As Boolean Implements ITriggerTCE.CriticaExcluir
        Return True
    End Function

    Public Function CarregaSituacaoIntervalos(parIntervalos As SULibrary.clsContainer) As Boolean Implements ITriggerTCE.CarregaSituacaoIntervalos
        Return True
    End Function

    Public Function BuscaTipoAfastamentoTela() As Integer Implements ITriggerTCE.BuscaTipoAfastamentoTela
        Return Nothing
    End Function

End Class
