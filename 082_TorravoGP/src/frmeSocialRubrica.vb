' Lets the user view and edit the eSocial settings of each Verba row: the natureza code, the five
' incidence codes (Previdência, RPPS, IRRF, FGTS and Contribuição Sindical), the teto
' remuneratório flag and a factor. Form_Load picks the mode, builds the grid in InicializaGrid and
' calls CarregaRubrica. CarregaRubrica may first refill missing incidence IDs through
' CarregaRubricaProcessa, then reads Verba joined to the eSocial field tables. Grid events check
' each edit with zzzCelulaEnabled and zzzValidaincidenciaTributaria and keep the hidden code, ID
' and description columns in step. sbbButtonBar_Grava writes changed rows back and queues an
' S-1010 alteration or exclusion through EnviarParaFilaEsocial. A "(Consulta)" suffix in the
' caption is the shared read-only flag, and glfSortCampo and glfSortDirecao carry the sort state
' between reloads.
Imports SUControls
Imports GP.eSocial
Imports VBLibrary
Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports GARMETIX.Lotes
Imports GARMETIX.OCX.ESocial
Imports GARMETIX.eSocial.Layouts

Partial Public Class frmeSocialRubrica
    Inherits frmBase

    ''' <summary>
    ''' Passed to Verifica_Seguranca_Calculo in Form_Load; a non-empty result from that call puts
    ''' the form in consultation mode.
    ''' </summary>
    Private dadosSelecaoFuncionario As Torravo.GP.Seleciona

    ''' <summary>
    ''' Data wrapper around trgRubrica, created in InicializaGrid. Its Dados cursor must sit on the
    ''' grid's current row before any FieldByName read or write, which is why most handlers first
    ''' assign Dados.Index. Its ClickButton, DepoisInserir, FetchToolTip and ValidateCell events are
    ''' handled below.
    ''' </summary>
    Private WithEvents glfGrid As clsGridData

    ''' <summary>
    ''' Backing field for glfclseSocialRubrica. The property creates the object on first read, so
    ''' after Form_Unload sets it to Nothing, any later read builds a fresh instance.
    ''' </summary>
    Private lazy_glfclseSocialRubrica As clseSocialRubrica
    Private Property glfclseSocialRubrica As clseSocialRubrica
        Get
            If lazy_glfclseSocialRubrica Is Nothing Then
                lazy_glfclseSocialRubrica = New clseSocialRubrica
            End If
            Return lazy_glfclseSocialRubrica
        End Get
        Set(value As clseSocialRubrica)
            lazy_glfclseSocialRubrica = value
        End Set
    End Property

    ''' <summary>
    ''' Same lazy pattern for the validation helper. It turns a field name and a code into the item
    ''' ID and description that the grid stores and shows.
    ''' </summary>
    Private lazy_glfclseSocialValida As clseSocialValida
    Private Property glfclseSocialValida As clseSocialValida
        Get
            If lazy_glfclseSocialValida Is Nothing Then
                lazy_glfclseSocialValida = New clseSocialValida
            End If
            Return lazy_glfclseSocialValida
        End Get
        Set(value As clseSocialValida)
            lazy_glfclseSocialValida = value
        End Set
    End Property

    ''' <summary>
    ''' Column and direction of the last load. CarregaRubrica compares a new sort column with
    ''' glfSortCampo to decide whether to flip the direction, so clearing glfSortCampo (in
    ''' Form_Load, Limpa and Grava) makes the next load ascending.
    ''' </summary>
    Private glfSortCampo As String
    Private glfSortDirecao As String
    ''' <summary>
    ''' Reference date for natureza validity. A natureza row counts only when DT_INICIO is before
    ''' this date and DT_FIM is null or after it, both in the grid load and in the natureza lookup
    ''' list.
    ''' </summary>
    Private dataHoje As Date

    ''' <summary>
    ''' Reloads the whole grid from Verba, discarding unsaved edits, and records the sort state.
    ''' parSortCampo goes straight into ORDER BY, so it must be one of the column aliases of the
    ''' SELECT; an empty value sorts by cdVerba ascending.
    ''' </summary>
    Private Sub CarregaRubrica(parSortCampo As String)

        Dim snpVerbaRubrica As DAORecordset

        On Error GoTo trata_erro

        Dim Sql As String = ""
        Dim vpNomeBase As String = ""

        ' The progress window opened here is closed on the normal exit and in trata_erro.
        InstanciaProgressoCria("", 1, False, "Verbas x Rubricas", "Selecionando...", "", "", False)

        ' When any Verba in the edited range has an incidence column that is null or zero,
        ' CarregaRubricaProcessa fills the columns first, so the joins below can find an eSocial
        ' item for each one.
        If zzzExisteVerbaSemRubrica Then
            CarregaRubricaProcessa()
        End If

        ' Database name taken from the DATABASE parameter of the ODBC connect string. It qualifies
        ' the eSocial tables as name.dbo.table, so this single query reaches them from the company
        ' database.
        vpNomeBase = supRetornaParametro(glbDataBaseODBC.Connect, "DATABASE", "")

        ' Both the visible grid and its data store are emptied before filling, so rows never pile
        ' up across reloads.
        Me.trgRubrica.Clear()
        Me.glfgrid.Dados.DeleteAll()

        Sql = "SELECT v.cdVerba as cdVerba "
        Sql = Sql + " , v.dsVerba as dsVerba "
        Sql = Sql + " , v.codIncCP as cdIncCP "
        ' Type label derived from tpCategoria: P and V give Vencimento, D gives Desconto, and F
        ' gives Dedução when the stored codIncIRRF equals 24 and Informativa otherwise. Any other
        ' category yields NULL. The comparison uses the Verba column itself, which holds an
        ' eSocial item ID, not the code shown in the grid.
        Sql = Sql + ", CASE"
        Sql = Sql + " WHEN v.tpCategoria = 'P' THEN 'Vencimento'"
        Sql = Sql + " WHEN v.tpCategoria = 'V' THEN 'Vencimento'"
        Sql = Sql + " WHEN v.tpCategoria = 'D' THEN 'Desconto'"
        Sql = Sql + " WHEN v.tpCategoria = 'F' THEN"
        Sql = Sql + "   CASE WHEN codIncIRRF = 24 THEN 'Dedução' ELSE 'Informativa' END"
        Sql = Sql + " END as tpRubrica"
        Sql = Sql + " , v.cdNaturezaRubrica as cdNaturezaRubrica"
        ' Every join is LEFT so each Verba still appears; COALESCE turns an unmatched description
        ' or code into an empty string.
        Sql = Sql + " , COALESCE(nat.NM_CAMPO,'') as DSNaturezaRubrica"
        Sql = Sql + " , v.codIncCP as IDcodIncCP "
        Sql = Sql + " , COALESCE(CampoIncCP.CD_ITEM,'') as codIncCP "
        Sql = Sql + " , COALESCE(CampoIncCP.DS_ITEM,'') as DScodIncCP "
        Sql = Sql + " , v.codIncCPRP as IDcodIncCPRP "
        Sql = Sql + " , COALESCE(CampoIncCPRP.CD_ITEM,'') as codIncCPRP "
        Sql = Sql + " , COALESCE(CampoIncCPRP.DS_ITEM,'') as DScodIncCPRP "
        Sql = Sql + " , v.compoeTetoRemun "
        Sql = Sql + " , v.codIncIRRF as IDcodIncIRRF "
        ' Unlike the other incidence codes, which default to an empty string, a missing IRRF item
        ' falls back to the code '79'.
        Sql = Sql + " , COALESCE(CampoIncIRRF.CD_ITEM,'79') as codIncIRRF "
        Sql = Sql + " , COALESCE(CampoIncIRRF.DS_ITEM,'') as DScodIncIRRF "
        Sql = Sql + " , v.codIncFGTS as IDcodIncFGTS "
        Sql = Sql + " , COALESCE(CampoIncFGTS.CD_ITEM,'') as codIncFGTS "
        Sql = Sql + " , COALESCE(CampoIncFGTS.DS_ITEM,'') as DScodIncFGTS "
        Sql = Sql + " , v.codIncSIND as IDcodIncSIND "
        Sql = Sql + " , COALESCE(CampoIncSIND.CD_ITEM,'') as codIncSIND "
        Sql = Sql + " , COALESCE(CampoIncSIND.DS_ITEM,'') as DScodIncSIND "
        Sql = Sql + " , v.fatorRubr as nrFator"
        Sql = Sql + " , v.fatorRubr "
        Sql = Sql + " FROM Verba as v "

        ' The natureza description is joined only when it is valid on dataHoje. A Verba whose
        ' natureza falls outside that window still appears, but with an empty description.
        Sql = Sql + " LEFT JOIN " & vpNomeBase & ".dbo.eSocial_NATUREZARUBRICA as nat ON nat.cdNaturezaRubrica = v.cdNaturezaRubrica AND (nat.DT_INICIO < '" & dataHoje.ToSql & "' AND (nat.DT_FIM IS NULL OR nat.DT_FIM > '" & dataHoje.ToSql & "') ) "

        ' Each of these five joins keeps only the eSocial_CampoItem rows of the eSocial_Campo
        ' named like the Verba column, then matches the item ID stored in Verba. Verba therefore
        ' stores item IDs, while the grid shows CD_ITEM and DS_ITEM. Example: if Verba.codIncFGTS
        ' holds ID 12 and that item's CD_ITEM is '11', the grid shows 11 and IDcodIncFGTS keeps
        ' 12.
        Sql = Sql + " LEFT JOIN (SELECT ipci.ID ,ipci.ID_CAMPO, ipci.CD_ITEM ,ipci.DS_ITEM FROM " & vpNomeBase & ".dbo.eSocial_Campo as icp INNER JOIN " & vpNomeBase & ".dbo.eSocial_CampoItem as ipci ON icp.ID = ipci.ID_CAMPO WHERE NM_CAMPO = 'codIncCP') AS CampoIncCP ON (v.codIncCP = CampoIncCP.ID) "
        Sql = Sql + " LEFT JOIN (SELECT ipci.ID ,ipci.ID_CAMPO, ipci.CD_ITEM ,ipci.DS_ITEM FROM " & vpNomeBase & ".dbo.eSocial_Campo as icp INNER JOIN " & vpNomeBase & ".dbo.eSocial_CampoItem as ipci ON icp.ID = ipci.ID_CAMPO WHERE NM_CAMPO = 'codIncCPRP') AS CampoIncCPRP ON (v.codIncCPRP = CampoIncCPRP.ID) "
        Sql = Sql + " LEFT JOIN (SELECT ipci.ID ,ipci.ID_CAMPO, ipci.CD_ITEM ,ipci.DS_ITEM FROM " & vpNomeBase & ".dbo.eSocial_Campo as icp INNER JOIN " & vpNomeBase & ".dbo.eSocial_CampoItem as ipci ON icp.ID = ipci.ID_CAMPO WHERE NM_CAMPO = 'codIncIRRF') AS CampoIncIRRF ON (v.codIncIRRF = CampoIncIRRF.ID) "
        Sql = Sql + " LEFT JOIN (SELECT ipci.ID ,ipci.ID_CAMPO, ipci.CD_ITEM ,ipci.DS_ITEM FROM " & vpNomeBase & ".dbo.eSocial_Campo as icp INNER JOIN " & vpNomeBase & ".dbo.eSocial_CampoItem as ipci ON icp.ID = ipci.ID_CAMPO WHERE NM_CAMPO = 'codIncFGTS') AS CampoIncFGTS ON (v.codIncFGTS = CampoIncFGTS.ID) "
        Sql = Sql + " LEFT JOIN (SELECT ipci.ID ,ipci.ID_CAMPO, ipci.CD_ITEM ,ipci.DS_ITEM FROM " & vpNomeBase & ".dbo.eSocial_Campo as icp INNER JOIN " & vpNomeBase & ".dbo.eSocial_CampoItem as ipci ON icp.ID = ipci.ID_CAMPO WHERE NM_CAMPO = 'codIncSIND') AS CampoIncSIND ON (v.codIncSIND = CampoIncSIND.ID) "

        ' This range filter is repeated in CarregaRubricaProcessa and zzzExisteVerbaSemRubrica,
        ' and all three must stay identical. It keeps codes below 1000 always, codes above 1000
        ' unless tpCategoria is F, and 4000 to 5999 in any category. Examples: 500 F is kept, 2000
        ' F is dropped, 4500 F is kept, and 1000 matches none of the branches.
        Sql = Sql + " WHERE ((v.cdVerba < 1000) or (v.cdVerba > 1000 AND v.tpCategoria <> 'F') or (v.cdVerba between 4000 and 5999))"
        ' Sort toggle: the same column as last time flips ASC and DESC, while a different column
        ' starts at ASC. Example: after loading by cdVerba, a click on dsVerba sorts ASC. A second
        ' click finds glfSortCampo equal and glfSortDirecao ASC, so it sorts DESC; a third returns
        ' to ASC.
        If parSortCampo = "" Then
            Sql = Sql + " ORDER BY cdVerba "
            glfSortDirecao = "ASC"
        Else
            Sql = Sql + " ORDER BY " & parSortCampo
            If glfSortCampo = parSortCampo Then
                If glfSortDirecao = "DESC" Then
                    Sql = Sql + " ASC"
                    glfSortDirecao = "ASC"
                Else
                    Sql = Sql + " DESC"
                    glfSortDirecao = "DESC"
                End If
            Else
                Sql = Sql + " ASC"
                glfSortDirecao = "ASC"
            End If
        End If
        glfSortCampo = parSortCampo

        InstanciaProgressoAtualiza("", "Classificando", "", "", 0)

        ' If the recordset cannot be opened, the sub leaves here without filling the grid.
        If Not supCreateRecordset(Sql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, snpVerbaRubrica) Then Exit Sub
        Do While Not snpVerbaRubrica.EOF
            ' Each recordset row becomes one grid row. Visible code columns get CD_ITEM, the _DB
            ' copies keep the loaded code for permission checks, the ID columns keep the value
            ' later written to Verba, and the DS columns feed the tooltips.
            Me.glfgrid.Dados.Insert()
            Me.glfgrid.Dados.FieldByName("cdVerba").AsInteger = snpVerbaRubrica("cdVerba").Value
            ' The description is cut to its first 60 characters; a 75-character text shows
            ' characters 1 to 60.
            Me.glfgrid.Dados.FieldByName("dsVerba").AsString = Mid(snpVerbaRubrica("DsVerba").Value, 1, 60)
            Me.glfgrid.Dados.FieldByName("cdNaturezaRubrica").AsInteger = snpVerbaRubrica("cdNaturezaRubrica").Value
            ' A null natureza description becomes a single space.
            Me.glfgrid.Dados.FieldByName("DSNaturezaRubrica").AsString = If(IsNull(snpVerbaRubrica("DSnaturezaRubrica").Value), " ", snpVerbaRubrica("DSnaturezaRubrica").Value)
            Me.glfgrid.Dados.FieldByName("tpRubrica").AsString = snpVerbaRubrica("tpRubrica").Value
            Me.glfgrid.Dados.FieldByName("codIncCP").AsInteger = snpVerbaRubrica("codIncCP").Value
            ' The _DB copy is filled only here, so zzzCelulaEnabled judges editability by the code
            ' the Verba had when loaded, not by the value just typed.
            Me.glfgrid.Dados.FieldByName("codIncCP_DB").AsInteger = snpVerbaRubrica("codIncCP").Value
            Me.glfgrid.Dados.FieldByName("DScodIncCP").AsString = snpVerbaRubrica("DScodIncCP").Value
            Me.glfgrid.Dados.FieldByName("IDcodIncCP").AsInteger = snpVerbaRubrica("IDcodIncCP").Value
            Me.glfgrid.Dados.FieldByName("codIncCPRP").AsInteger = snpVerbaRubrica("codIncCPRP").Value
            Me.glfgrid.Dados.FieldByName("codIncCPRP_DB").AsInteger = snpVerbaRubrica("codIncCPRP").Value
            Me.glfgrid.Dados.FieldByName("DScodIncCPRP").AsString = snpVerbaRubrica("DScodIncCPRP").Value
            Me.glfgrid.Dados.FieldByName("IDcodIncCPRP").AsInteger = snpVerbaRubrica("IDcodIncCPRP").Value
            Me.glfgrid.Dados.FieldByName("compoeTetoRemun").AsBoolean = snpVerbaRubrica("compoeTetoRemun").Value
            Me.glfgrid.Dados.FieldByName("compoeTetoRemun_DB").AsInteger = snpVerbaRubrica("compoeTetoRemun").Value
            ' Tooltip text for the teto flag: Sim when the stored value converts to True, Não
            ' otherwise.
            Me.glfgrid.Dados.FieldByName("DScompoeTetoRemun").AsString = If(CBool(snpVerbaRubrica("compoeTetoRemun").Value), "Sim", "Não")
            Me.glfgrid.Dados.FieldByName("codIncIRRF").AsInteger = snpVerbaRubrica("codIncIRRF").Value
            Me.glfgrid.Dados.FieldByName("codIncIRRF_DB").AsInteger = snpVerbaRubrica("codIncIRRF").Value
            Me.glfgrid.Dados.FieldByName("DScodIncIRRF").AsString = snpVerbaRubrica("DScodIncIRRF").Value
            Me.glfgrid.Dados.FieldByName("IDcodIncIRRF").AsInteger = snpVerbaRubrica("IDcodIncIRRF").Value
            Me.glfgrid.Dados.FieldByName("codIncFGTS").AsInteger = snpVerbaRubrica("codIncFGTS").Value
            Me.glfgrid.Dados.FieldByName("codIncFGTS_DB").AsInteger = snpVerbaRubrica("codIncFGTS").Value
            Me.glfgrid.Dados.FieldByName("DScodIncFGTS").AsString = snpVerbaRubrica("DScodIncFGTS").Value
            Me.glfgrid.Dados.FieldByName("IDcodIncFGTS").AsInteger = snpVerbaRubrica("IDcodIncFGTS").Value
            Me.glfgrid.Dados.FieldByName("codIncSIND").AsInteger = snpVerbaRubrica("codIncSIND").Value
            Me.glfgrid.Dados.FieldByName("codIncSIND_DB").AsInteger = snpVerbaRubrica("codIncSIND").Value
            Me.glfgrid.Dados.FieldByName("DScodIncSIND").AsString = snpVerbaRubrica("DScodIncSIND").Value
            Me.glfgrid.Dados.FieldByName("IDcodIncSIND").AsInteger = snpVerbaRubrica("IDcodIncSIND").Value
            Me.glfgrid.Dados.FieldByName("fatorRubr").AsCurrency = snpVerbaRubrica("fatorRubr").Value
            snpVerbaRubrica.MoveNext()
        Loop
        snpVerbaRubrica.Close()

        ' After the display refresh, the first data row is selected and the data cursor moved to
        ' it, so handlers reading Dados start from a valid row. With no rows, nothing is selected.
        Me.glfgrid.Atualiza()
        If trgRubrica.Rows > 0 Then
            trgRubrica.RowIndex = 1
            Me.glfgrid.Dados.Index = trgRubrica.RowIndex
        End If

        ' In consultation mode Grava keeps its current state; otherwise it is enabled only when
        ' supPermiteGravacao allows writing.
        If InStr(Me.Caption, "(Consulta)", CompareMethod.Binary) = 0 Then
            sbbButtonBar.ButtonEnabled("Grava") = supPermiteGravacao(Me, False, False)
        End If

        InstanciaProgressoDestroi()
        Exit Sub

trata_erro:
        ' A runtime error closes the progress window and shows the translated message; the grid
        ' may be left partly filled.
        InstanciaProgressoDestroi()
        supSMsgBox(supRetornaErroTraduzido(Err, False), 16)
    End Sub

    ''' <summary>
    ''' Rewrites the incidence IDs of every Verba in the edited range inside one transaction, taking
    ''' them from buscaCamposRubricaseSocial for each cdVerba, and resets fatorRubr to 0. All rows
    ''' in the range are updated, including those that already had IDs.
    ''' </summary>
    Private Sub CarregaRubricaProcessa()

        Dim snpVerbaRubrica As DAORecordset
        Dim camposeSocial As Object

        Dim Sql As String = ""

        On Error GoTo trata_erro

        camposeSocial = Nothing

        Sql = "SELECT cdVerba, dsVerba "
        Sql = Sql + " FROM Verba"
        ' Same range filter as the grid query, ordered by code so the progress text advances in
        ' order.
        Sql = Sql + " WHERE ((cdVerba < 1000) or (cdVerba > 1000 AND tpCategoria <> 'F') or (cdVerba between 4000 and 5999))"
        Sql = Sql + " Order by cdVerba"

        If Not supCreateRecordset(Sql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, snpVerbaRubrica) Then Exit Sub

        ' The transaction opens after the read recordset, so every UPDATE in the loop is committed
        ' or undone together.
        supBeginTrans()

        Do While Not snpVerbaRubrica.EOF

            InstanciaProgressoAtualiza("Carregando Verbas x Rubricas", "Processando...", "", CStr(snpVerbaRubrica("cdVerba").Value), 0)

            ' The returned object is indexed by IDcodIncCP, IDcodIncCPRP, IDcodIncIRRF,
            ' IDcodIncFGTS and IDcodIncSIND, and its values are concatenated into the UPDATE as
            ' they come.
            camposeSocial = glfclseSocialRubrica.buscaCamposRubricaseSocial(snpVerbaRubrica("cdVerba").Value)

            Sql = ""
            Sql = Sql + "UPDATE Verba"
            Sql = Sql + "   SET codIncCP = " & camposeSocial("IDcodIncCP")
            Sql = Sql + "     , codIncCPRP = " & camposeSocial("IDcodIncCPRP")
            Sql = Sql + "     , codIncIRRF = " & camposeSocial("IDcodIncIRRF")
            Sql = Sql + "     , codIncFGTS = " & camposeSocial("IDcodIncFGTS")
            Sql = Sql + "     , codIncSind = " & camposeSocial("IDcodIncSIND")
            ' The factor goes back to 0 for every Verba rebuilt here, whatever value it held
            ' before.
            Sql = Sql + "     , fatorRubr = 0"
            Sql = Sql + " WHERE CdVerba = " & snpVerbaRubrica("cdVerba").Value

            ' A failed UPDATE jumps to trata_erro, which rolls back every update made so far in
            ' this loop.
            If Not supCreateRecordset(Sql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then GoTo trata_erro

            snpVerbaRubrica.MoveNext()
        Loop

        snpVerbaRubrica.Close()
        ' The commit comes only after the last row, so a partial rebuild is never kept.
        supCommitTrans()

        camposeSocial = Nothing

        Exit Sub

trata_erro:
        ' After the rollback and the message, control returns to CarregaRubrica, which goes on to
        ' load the rows as they are stored.
        supRollback()
        supSMsgBox(supRetornaErroTraduzido(Err, False), 16)
    End Sub

    ''' <summary>
    ''' True only when the code loaded for the row may be changed
    ''' (IncidenciaTributaria_PermiteAlterar) and does not require a process
    ''' (IncidenciaTributaria_ExigeProcesso). Callers pass the _DB column, so a Verba loaded with a
    ''' locked or process-bound code stays locked for the whole session.
    ''' </summary>
    Private Function zzzCelulaEnabled(parCampo As String, ByRef parValue As String) As Boolean

        If glfclseSocialRubrica.IncidenciaTributaria_PermiteAlterar(parCampo, parValue) Then
            If glfclseSocialRubrica.IncidenciaTributaria_ExigeProcesso(parCampo, parValue) Then
                Return False
            Else
                Return True
            End If
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Tells CarregaRubrica whether any Verba in the range has at least one of the five incidence
    ''' columns null or 0.
    ''' </summary>
    Private Function zzzExisteVerbaSemRubrica() As Boolean
        Dim Sql As String = "SELECT * FROM Verba"
        ' The result starts as True and becomes False only when the query opens and returns no
        ' rows, so a failure to open it also leads to the rebuild.
        zzzExisteVerbaSemRubrica = True
        Dim snpVerba As DAORecordset

        Sql = Sql + " WHERE ((cdVerba < 1000) OR (cdVerba > 1000 AND tpCategoria <> 'F') OR (cdVerba between 4000 and 5999))"
        Sql = Sql + " AND ((codIncCP Is Null OR codIncCP = 0)"
        Sql = Sql + " OR (codIncCPRP is NULL OR codIncCPRP = 0)"
        Sql = Sql + " OR (codIncIRRF is NULL OR codIncIRRF = 0)"
        Sql = Sql + " OR (codIncFGTS is NULL OR codIncFGTS = 0)"
        Sql = Sql + " OR (codIncSind is NULL OR codIncSind = 0))"

        ' Not applied to the Boolean result gives False when the recordset opened, and False
        ' compares equal to 0, so this branch runs only after a successful open.
        If (Not supCreateRecordset(Sql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, snpVerba)) = 0 Then
            If snpVerba.EOF Then
                zzzExisteVerbaSemRubrica = False
            End If
            snpVerba.Close()
        End If

    End Function

    ''' <summary>
    ''' Checks a code typed into an incidence cell before it is stored. When the row's current value
    ''' may be changed, three checks run in order: the code must exist as an item of that eSocial
    ''' field (an item ID of 0 means not found), IncidenciaTributaria_ValidaValorInformado must
    ''' accept it, and it must not require a process. The first failing check shows its message and
    ''' returns False through Exit Function.
    ''' </summary>
    Private Function zzzValidaincidenciaTributaria(parIT As String, ByRef parValue As String) As Boolean
        Dim result As Boolean = False

        ' Unlike zzzCelulaEnabled, this test uses the row's current visible code, not the _DB
        ' copy.
        If glfclseSocialRubrica.IncidenciaTributaria_PermiteAlterar(parIT, VB6SpecialMethods.ByVal6(glfGrid.Dados.Fields(parIT).AsInteger)) Then
            If glfclseSocialValida.RetornaCampoItemID(glfclseSocialValida.RetornaCampoID(parIT), parValue) = 0 Then
                supSMsgBox("Incidência tributária inválida.", 48)
                Exit Function
            End If

            If Not glfclseSocialRubrica.IncidenciaTributaria_ValidaValorInformado(parIT, parValue) Then
                supSMsgBox("Este código de incidência tributária não é permitido informar.", 48)
                Exit Function
            End If

            If glfclseSocialRubrica.IncidenciaTributaria_ExigeProcesso(parIT, parValue) Then
                supSMsgBox("Este código de incidência tributária exige processo. " & vbCr & "Deve ser informado na funcionalidade Verba.", 48)
                Exit Function
            End If
        End If
        ' Reached when every check passes, or when the current code may not be changed and no
        ' check ran.
        result = True

        Return result
    End Function

    ''' <summary>
    ''' Toggling the tooltips only hands focus back to the grid; FetchToolTip reads the checkbox on
    ''' every request.
    ''' </summary>
    Private Sub chkMostraToolTip_Click() Handles chkMostraToolTip.Click

        On Error GoTo trata_erro

        supVoltaCampo(trgRubrica)
        Exit Sub

trata_erro:
        supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' Hides the form first, then ignores any later error so unloading always completes.
    ''' </summary>
    Private Sub Form_Unload(ByRef Cancel As Short)

        Hide()

        On Error Resume Next

        ' SegurancaVerbaDrop runs only when the caption lacks (Consulta), the same test
        ' CarregaRubrica uses for the Grava button.
        If InStr(Me.Caption, "(Consulta)", CompareMethod.Binary) = 0 Then
            SegurancaVerbaDrop()
        End If

        ' Clearing the lazy fields releases the helpers; the properties would rebuild them if they
        ' were read again.
        glfclseSocialValida = Nothing
        glfclseSocialRubrica = Nothing
    End Sub

    ''' <summary>
    ''' Opens the lookup for the clicked column. Each incidence column first asks zzzCelulaEnabled
    ''' with the row's _DB code and shows a refusal instead of the list when that code is locked;
    ''' natureza and teto have no such check. A chosen value is written into the active cell through
    ''' PreencheCelulaAtiva.
    ''' </summary>
    Private Sub glfGrid_ButtonClick(ColumnName As String) Handles glfGrid.ClickButton

        On Error GoTo trata_erro

        ' Moves the data cursor to the grid's current row so the _DB reads below refer to the
        ' clicked row.
        Me.glfgrid.Dados.Index = trgRubrica.RowIndex
        Select Case ColumnName
            Case "cdNaturezaRubrica"
                ' These globals are the parameters read by supConsultaTabela: connection, titles,
                ' field and column layout, return column and SQL. The list offers naturezas valid
                ' on dataHoje and returns cdNaturezaRubrica as codigo.
                glbNomeDatabase = ""
                glbConnect = glbDataBaseODBC.Connect
                glbTituloConsulta = "Natureza da Rubrica"
                glbNomeTabela = "Natureza da Rubrica"
                glbCampo = "[codigo] @[Descricao]"
                glbNomeColunas = "[Código] [Descrição]"
                glbRetorno = "codigo"
                glbSQL = "SELECT natureza.cdNaturezaRubrica as codigo"
                glbSQL += " , natureza.NM_CAMPO as Descricao"
                glbSQL += "  FROM eSocial_NATUREZARUBRICA natureza "
                glbSQL = glbSQL + "  WHERE DT_INICIO < '" & dataHoje.ToSql & "' AND (DT_FIM IS NULL OR DT_FIM > '" & dataHoje.ToSql & "' ) "
                supConsultaTabela("", Nothing)
                ' An empty glbItemSelect means nothing was chosen. After use it is reset to Null6
                ' so a later lookup cannot reuse the choice.
                If glbItemSelect <> "" Then
                    Me.glfgrid.PreencheCelulaAtiva(glbItemSelect)
                    glbItemSelect = VB6VariantMethods.Null6
                End If
            Case "codIncCP"
                If zzzCelulaEnabled("codIncCP", VB6SpecialMethods.ByVal6(Me.glfGrid.Dados.Fields("codIncCP_DB").AsString)) Then
                    mostraListaCamposeSocial("codIncCP", "DScodIncCP", "IDcodIncCP", "Previdência")
                Else
                    supSMsgBox("Não é permitido alterar esta Incidência Tributária.", 48)
                End If
            Case "codIncCPRP"
                If zzzCelulaEnabled("codIncCPRP", VB6SpecialMethods.ByVal6(Me.glfGrid.Dados.Fields("codIncCPRP_DB").AsString)) Then
                    mostraListaCamposeSocial("codIncCPRP", "DScodIncCPRP", "IDcodIncCPRP", "RPPS")
                Else
                    supSMsgBox("Não é permitido alterar esta Incidência Tributária.", 48)
                End If
            ' No list opens for the teto column; only a selection already pending in glbItemSelect
            ' is written into the cell.
            Case "compoeTetoRemun"
                If glbItemSelect <> "" Then
                    Me.glfgrid.PreencheCelulaAtiva(glbItemSelect)
                    glbItemSelect = VB6VariantMethods.Null6
                End If
            Case "codIncIRRF"
                If zzzCelulaEnabled("codIncIRRF", VB6SpecialMethods.ByVal6(Me.glfGrid.Dados.Fields("codIncIRRF_DB").AsString)) Then
                    mostraListaCamposeSocial("codIncIRRF", "DScodIncIRRF", "IDcodIncIRRF", "IRRF")
                Else
                    supSMsgBox("Não é permitido alterar esta Incidência Tributária.", 48)
                End If
            Case "codIncFGTS"
                If zzzCelulaEnabled("codIncFGTS", VB6SpecialMethods.ByVal6(Me.glfGrid.Dados.Fields("codIncFGTS_DB").AsString)) Then
                    mostraListaCamposeSocial("codIncFGTS", "DScodIncFGTS", "IDcodIncFGTS", "FGTS")
                Else
                    supSMsgBox("Não é permitido alterar esta Incidência Tributária.", 48)
                End If
            Case "codIncSIND"
                If zzzCelulaEnabled("codIncSIND", VB6SpecialMethods.ByVal6(Me.glfGrid.Dados.Fields("codIncSIND_DB").AsString)) Then

                    mostraListaCamposeSocial("codIncSIND", "DScodIncSIND", "IDcodIncSIND", "Contribuição Sindical")

                Else
                    supSMsgBox("Não é permitido alterar esta Incidência Tributária.", 48)
                End If
        End Select
        ' Focus returns to the grid after every branch, refusals included.
        supVoltaCampo(trgRubrica)
        Exit Sub

trata_erro:
        supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' Shared lookup for the five incidence columns. nmCampo picks the eSocial field whose items
    ''' are listed, through IncidenciaTributaria_MontaSql; nmPopup serves as both title and table
    ''' name; CD_ITEM is the value returned into the active cell.
    ''' </summary>
    Private Sub mostraListaCamposeSocial(nmCampo As String, nmColunaDS As String, nmColunaID As String, nmPopup As String)

        ' A separate instance is created here rather than using the lazy field; only its SQL
        ' builder is called.
        Dim Rubrica As New clseSocialRubrica

        glbNomeDatabase = ""
        glbConnect = glbDataBaseODBC.Connect
        glbTituloConsulta = nmPopup
        glbNomeTabela = nmPopup
        glbCampo = "[CD_ITEM] @[DS_ITEM]"
        glbNomeColunas = "[Código] [Descrição]"
        glbRetorno = "CD_ITEM"

        glbSQL = Rubrica.IncidenciaTributaria_MontaSql(nmCampo)

        supConsultaTabela("", Nothing)
        If glbItemSelect <> "" Then
            Me.glfgrid.PreencheCelulaAtiva(glbItemSelect)
            glbItemSelect = VB6VariantMethods.Null6
        End If
        supVoltaCampo(trgRubrica)
    End Sub

    ''' <summary>
    ''' After the grid adds a row, the data cursor follows it. Inserting is disabled in
    ''' InicializaGrid, so this matters only if that setting changes.
    ''' </summary>
    Private Sub glfGrid_DepoisInserir(Row As Integer) Handles glfGrid.DepoisInserir
        On Error GoTo trata_erro

        Me.glfgrid.Dados.Index = Row
        Exit Sub

trata_erro:
        supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' Supplies tooltip text for a cell from the hidden description columns. The cursor moves to
    ''' Row before the checkbox test, so it is repositioned even when tooltips are off. With the box
    ''' clear, and for columns not listed, Value is left as it came.
    ''' </summary>
    Private Sub glfGrid_FetchToolTip(Row As Integer, Col As Short, ColumnName As String, ColumnText As String, ByRef Value As String) Handles glfGrid.FetchToolTip

        On Error GoTo trata_erro

        If Me.glfgrid.Dados.Index <> Row Then
            Me.glfgrid.Dados.Index = Row
        End If

        If chkMostraToolTip.Value = 0 Then
            Exit Sub
        End If

        Select Case ColumnName
            Case "cdNaturezaRubrica"
                Value = Me.glfgrid.Dados.FieldByName("DSnaturezaRubrica").AsString
            Case "codIncCP"
                Value = Me.glfgrid.Dados.FieldByName("DScodIncCP").AsString
            Case "codIncCPRP"
                Value = Me.glfgrid.Dados.FieldByName("DScodIncCPRP").AsString
            Case "compoeTetoRemun"
                Value = Me.glfgrid.Dados.FieldByName("DScompoeTetoRemun").AsString
            Case "codIncIRRF"
                Value = Me.glfgrid.Dados.FieldByName("DScodIncIRRF").AsString
            Case "codIncFGTS"
                Value = Me.glfgrid.Dados.FieldByName("DScodIncFGTS").AsString
            Case "codIncSIND"
                Value = Me.glfgrid.Dados.FieldByName("DScodIncSIND").AsString
        End Select
        Exit Sub

trata_erro:
        supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' Validates and applies an edited cell of the current row. Natureza is checked against
    ''' eSocial_NATUREZARUBRICA. Each incidence code is checked by zzzValidaincidenciaTributaria
    ''' and, when accepted, the visible code, hidden ID and description are set together so Grava
    ''' and FetchToolTip see a consistent row. Cancel = True rejects the entry.
    ''' </summary>
    Private Sub glfGrid_CellValidate(Row As Integer, Col As Short, ColumnName As String, Value As String, ByRef Cancel As Boolean) Handles glfGrid.ValidateCell

        Dim snpNatureza As DAORecordset

        On Error GoTo trata_erro

        ' Syncs the cursor with the grid row so validation reads and writes the edited record.
        Me.glfgrid.Dados.Index = trgRubrica.RowIndex
        Select Case ColumnName
            Case "cdNaturezaRubrica"
                ' Zero means no natureza: it is stored without a lookup and the description is
                ' cleared. Any other value must exist in eSocial_NATUREZARUBRICA, matched through
                ' Val(Value); this check does not look at DT_INICIO or DT_FIM.
                If Value <> "0" Then
                    If Not supCreateRecordset("SELECT cdNaturezaRubrica, NM_CAMPO" &
                                            " FROM eSocial_NATUREZARUBRICA" &
                                            " WHERE cdNaturezaRubrica = " & Val(Value), 0, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, snpNatureza) Then Exit Sub
                    ' An unknown code cancels the edit with a message. A known one stores the code
                    ' and its description, which is empty when NM_CAMPO is null.
                    If snpNatureza.EOF Then
                        supSMsgBox("Código da Rubrica inválido.", 48)
                        Cancel = True
                    Else
                        Me.glfgrid.Dados.FieldByName("cdNaturezaRubrica").AsInteger = Value
                        Me.glfgrid.Dados.FieldByName("DSNaturezaRubrica").AsString = If(IsNull(snpNatureza("NM_CAMPO").Value), "", snpNatureza("NM_CAMPO").Value)
                    End If
                Else
                    Me.glfgrid.Dados.FieldByName("cdNaturezaRubrica").AsInteger = Value
                    Me.glfgrid.Dados.FieldByName("DSNaturezaRubrica").AsString = ""
                End If
            Case "codIncCP"
                ' When the loaded code is locked, the whole block is skipped: the typed value is
                ' neither checked nor copied into the ID and description columns.
                If zzzCelulaEnabled("codIncCP", VB6SpecialMethods.ByVal6(Me.glfGrid.Dados.Fields("codIncCP_DB").AsString)) Then
                    If Value <> "" Then
                        ' Zero or blank input is normalised to the two-digit code 00 before
                        ' validation and storage. Example: typing 0 checks and stores 00. A blank
                        ' cell skips validation but is still stored as 00, with its ID looked up
                        ' for 00.
                        If zzzValidaincidenciaTributaria(ColumnName, If(Val(Value) = 0, "00", Value)) = False Then
                            Cancel = True
                            Exit Sub
                        End If
                    End If
                    Me.glfgrid.Dados.FieldByName("codIncCP").AsInteger = If(Val(Value) = 0, "00", Value)
                    ' The ID is looked up from the normalised code first, because the description
                    ' on the next line is read by that ID.
                    Me.glfgrid.Dados.FieldByName("IDcodIncCP").AsInteger = glfclseSocialValida.RetornaCampoItemID(glfclseSocialValida.RetornaCampoID("codIncCP"), If(Val(Value) = 0, "00", Value))
                    Me.glfgrid.Dados.FieldByName("DScodIncCP").AsString = glfclseSocialValida.RetornaCampoitemDS(Me.glfgrid.Dados.FieldByName("IDcodIncCP").AsInteger)
                End If
            Case "codIncCPRP"
                If zzzCelulaEnabled("codIncCPRP", VB6SpecialMethods.ByVal6(Me.glfGrid.Dados.Fields("codIncCPRP_DB").AsString)) Then
                    If Value <> "" Then
                        If zzzValidaincidenciaTributaria(ColumnName, If(Val(Value) = 0, "00", Value)) = False Then
                            Cancel = True
                            Exit Sub
                        End If
                    End If
                    Me.glfgrid.Dados.FieldByName("codIncCPRP").AsString = If(Val(Value) = 0, "00", Value)
                    Me.glfgrid.Dados.FieldByName("IDcodIncCPRP").AsInteger = glfclseSocialValida.RetornaCampoItemID(glfclseSocialValida.RetornaCampoID("codIncCPRP"), If(Val(Value) = 0, "00", Value))
                    Me.glfgrid.Dados.FieldByName("DScodIncCPRP").AsString = glfclseSocialValida.RetornaCampoitemDS(Me.glfgrid.Dados.FieldByName("IDcodIncCPRP").AsInteger)
                End If
            Case "compoeTetoRemun"
                Me.glfgrid.Dados.FieldByName("compoeTetoRemun").AsBoolean = Value
                Me.glfgrid.Dados.FieldByName("DScompoeTetoRemun").AsString = If(CBool(Value), "Não", "Sim")
            Case "codIncIRRF"
                If zzzCelulaEnabled("codIncIRRF", VB6SpecialMethods.ByVal6(Me.glfGrid.Dados.Fields("codIncIRRF_DB").AsString)) Then
                    If Value <> "" Then
                        ' IRRF normalises zero to the single-digit code 0, while the other
                        ' incidence columns use 00.
                        If zzzValidaincidenciaTributaria(ColumnName, If(Val(Value) = 0, "0", Value)) = False Then
                            Cancel = True
                            Exit Sub
                        End If
                    End If
                    Me.glfgrid.Dados.FieldByName("codIncIRRF").AsString = If(Val(Value) = 0, "0", Value)
                    Me.glfgrid.Dados.FieldByName("IDcodIncIRRF").AsInteger = glfclseSocialValida.RetornaCampoItemID(glfclseSocialValida.RetornaCampoID("codIncIRRF"), If(Val(Value) = 0, "0", Value))
                    Me.glfgrid.Dados.FieldByName("DScodIncIRRF").AsString = glfclseSocialValida.RetornaCampoitemDS(Me.glfgrid.Dados.FieldByName("IDcodIncIRRF").AsInteger)
                End If
            Case "codIncFGTS"
                If zzzCelulaEnabled("codIncFGTS", VB6SpecialMethods.ByVal6(Me.glfGrid.Dados.Fields("codIncFGTS_DB").AsString)) Then
                    If Value <> "" Then
                        If zzzValidaincidenciaTributaria(ColumnName, If(Val(Value) = 0, "00", Value)) = False Then
                            Cancel = True
                            Exit Sub
                        End If
                    End If
                    Me.glfgrid.Dados.FieldByName("codIncFGTS").AsString = If(Val(Value) = 0, "00", Value)
                    Me.glfgrid.Dados.FieldByName("IDcodIncFGTS").AsInteger = glfclseSocialValida.RetornaCampoItemID(glfclseSocialValida.RetornaCampoID("codIncFGTS"), If(Val(Value) = 0, "00", Value))
                    Me.glfgrid.Dados.FieldByName("DScodIncFGTS").AsString = glfclseSocialValida.RetornaCampoitemDS(Me.glfgrid.Dados.FieldByName("IDcodIncFGTS").AsInteger)
                End If
            Case "codIncSIND"
                If zzzCelulaEnabled("codIncSIND", VB6SpecialMethods.ByVal6(Me.glfGrid.Dados.Fields("codIncSIND_DB").AsString)) Then
                    If Value <> "" Then
                        If zzzValidaincidenciaTributaria(ColumnName, If(Val(Value) = 0, "00", Value)) = False Then
                            Cancel = True
                            Exit Sub
                        End If
                    End If
                    Me.glfgrid.Dados.FieldByName("codIncSIND").AsString = If(Val(Value) = 0, "00", Value)
                    Me.glfgrid.Dados.FieldByName("IDcodIncSIND").AsInteger = glfclseSocialValida.RetornaCampoItemID(glfclseSocialValida.RetornaCampoID("codIncSIND"), If(Val(Value) = 0, "00", Value))
                    Me.glfgrid.Dados.FieldByName("DScodIncSIND").AsString = glfclseSocialValida.RetornaCampoitemDS(Me.glfgrid.Dados.FieldByName("IDcodIncSIND").AsInteger)
                End If
        End Select
        Exit Sub

trata_erro:
        supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' Saves the grid row by row. For each row, a SELECT returns the Verba only if some stored
    ''' column differs from the grid; only those rows are updated and queued for eSocial, so
    ''' unchanged Verbas produce no event. Incidence columns are written as item IDs, not as the
    ''' visible codes. After the loop, the sort is reset and supLimpaForm is called.
    ''' </summary>
    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava

        On Error GoTo trata_erro

        VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass
        ' Nothing is saved unless supVerificaAutorizacao allows the active button for this menu.
        If supVerificaAutorizacao(Me.sbbButtonBar.Menu, sbbButtonBar.ActiveButton.Name) = True Then
            ' Walks the grid's data store from its first record, whichever row is selected.
            glfGrid.Dados.MoveFirst()
            Do While Not glfGrid.Dados.EOF
                ' The difference test compares each column with the grid value. fatorRubr is
                ' passed through supConverteNumeroFormatoAmericano before it goes into the SQL
                ' text. A row whose values all match returns no record.
                If Not supCreateRecordset("" &
                                   "SELECT cdVerba FROM  Verba" &
                                   " WHERE CdVerba = " & glfGrid.Dados.FieldByName("cdVerba").AsInteger &
                                   "   AND (cdNaturezaRubrica <> " & glfGrid.Dados.FieldByName("cdNaturezaRubrica").AsInteger &
                                   "    OR codIncCP <> " & glfGrid.Dados.FieldByName("IDcodIncCP").AsInteger &
                                   "    OR codIncCPRP <> " & glfGrid.Dados.FieldByName("IDcodIncCPRP").AsInteger &
                                   "    OR compoeTetoRemun <> " & glfGrid.Dados.FieldByName("compoeTetoRemun").AsInteger &
                                   "    OR codIncIRRF <> " & glfGrid.Dados.FieldByName("IDcodIncIRRF").AsInteger &
                                   "    OR codIncFGTS <> " & glfGrid.Dados.FieldByName("IDcodIncFGTS").AsInteger &
                                   "    OR codIncSind <> " & glfGrid.Dados.FieldByName("IDcodIncSIND").AsInteger &
                                   "    OR fatorRubr <> " & supConverteNumeroFormatoAmericano(glfGrid.Dados.FieldByName("fatorRubr").AsCurrency) & ")",
                                       0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, snpWork
                                   ) Then GoTo trata_erro
                ' A record here means the row differs from the database; a matching row is skipped
                ' without any write or event.
                If Not snpWork.EOF Then
                    If Not supCreateRecordset("" &
                                       "UPDATE Verba" &
                                       "   SET cdNaturezaRubrica = " & glfGrid.Dados.FieldByName("cdNaturezaRubrica").AsInteger &
                                       "     , codIncCP = " & glfGrid.Dados.FieldByName("IDcodIncCP").AsInteger &
                                       "     , codIncCPRP = " & glfGrid.Dados.FieldByName("IDcodIncCPRP").AsInteger &
                                       "     , compoeTetoRemun = " & glfGrid.Dados.FieldByName("compoeTetoRemun").AsInteger &
                                       "     , codIncIRRF = " & glfGrid.Dados.FieldByName("IDcodIncIRRF").AsInteger &
                                       "     , codIncFGTS = " & glfGrid.Dados.FieldByName("IDcodIncFGTS").AsInteger &
                                       "     , codIncSind = " & glfGrid.Dados.FieldByName("IDcodIncSIND").AsInteger &
                                       "     , fatorRubr = " & supConverteNumeroFormatoAmericano(glfGrid.Dados.FieldByName("fatorRubr").AsCurrency) &
                                       " WHERE CdVerba = " & glfGrid.Dados.FieldByName("cdVerba").AsInteger,
                                       0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma
                                       ) Then GoTo trata_erro
                    ' A natureza of 0 queues an exclusion for the Verba; any other natureza queues
                    ' an alteration.
                    If glfGrid.Dados.FieldByName("cdNaturezaRubrica").AsInteger <> 0 Then
                        EnviarParaFilaEsocial(0, glfGrid.Dados.FieldByName("cdVerba").AsInteger)  'alteração
                    Else
                        EnviarParaFilaEsocial(1, glfGrid.Dados.FieldByName("cdVerba").AsInteger)  'exclusão
                    End If
                End If
                glfGrid.Dados.MoveNext()
            Loop
            supSMsgBox("Atualização efetuada com sucesso.", 64)
            ' Clearing glfSortCampo makes the next CarregaRubrica sort ascending.
            glfSortCampo = ""
            supLimpaForm(Me)
        End If
        VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
        Exit Sub

trata_erro:
        supRollback()
        supSMsgBox(supRetornaErroTraduzido(Err, False), 16)
    End Sub

    ''' <summary>
    ''' Queues an S-1010 layout event for one Verba. The key comes from the layout object and
    ''' receives the Verba code, then Alterar runs for Operacao 0 and Excluir for any other value.
    ''' Errors are shown and swallowed, so Grava goes on with the next row even if queuing failed
    ''' for this one.
    ''' </summary>
    Private Sub EnviarParaFilaEsocial(Operacao As Byte, PCdVerba As Integer)
        Dim evento As New clseSocialLayoutS1010
        Dim chave As New GARMETIX.eSocial.Layouts.Chaves.GP.ChaveS1010
        Try
            ' The key built on the previous line is replaced by the one the event supplies.
            chave = evento.ObterChave
            chave.CdVerba = PCdVerba
            If Operacao = 0 Then
                evento.Alterar(chave)
            Else
                evento.Excluir(chave)
            End If

        Catch ex As Exception
            Call supSMsgBox(supRetornaErroTraduzido(Err, False), 16)
        End Try

    End Sub

    ''' <summary>
    ''' Resets the screen by reloading from the database. Grava is disabled first, and
    ''' CarregaRubrica enables it again only when writing is allowed. The empty glfSortCampo makes
    ''' the reload ascending by cdVerba.
    ''' </summary>
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa

        Try
            sbbButtonBar.ButtonEnabled("Grava") = False
            glfSortCampo = ""
            CarregaRubrica("cdVerba")
            VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
        Catch ex As Exception
            Call supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try
    End Sub

    ''' <summary>
    ''' Creates the grid wrapper and defines its columns. The first eleven columns added, which set
    ''' no Visivel = False, are numbered 1 to 11 by trgRubrica_ClickOnPoint, so adding or moving one
    ''' means updating that mapping. The hidden columns after fatorRubr hold loaded codes (_DB),
    ''' item IDs and descriptions, and their names must match the FieldByName calls exactly.
    ''' </summary>
    Private Sub InicializaGrid()

        Dim lvcColRubrica As clsGridColumn

        trgRubrica.Clear()
        glfgrid = New clsGridData
        glfgrid.Grid = trgRubrica
        ' Rows can be neither added nor removed; the grid only edits the Verba rows loaded by
        ' CarregaRubrica.
        glfGrid.PermiteInserirRegistros = False
        glfGrid.PermiteExcluirRegistros = False
        glfgrid.ExcluirLinhaVaziaAoSair = False
        glfgrid.Editavel = True
        ' Leaving the last column moves the cursor to the first column of the next row.
        Me.trgRubrica.ExitMode = SUGridSelectionExitMode.MoveToNextRowFirstColumn

        Me.glfgrid.AdicionaColuna("cdVerba", enuGridColumnType.NumericColumn, "Verba")
        lvcColRubrica = Me.glfgrid.ColunaPorNome("cdVerba")
        ' The Verba code is read-only because it is the key in every UPDATE.
        With lvcColRubrica
            .Editavel = False
            .ExibirBotaoConsulta = False
            .Obrigatorio = False
            .Tamanho = 8
            .TipoColuna = enuGridColumnType.NumericColumn
            .Mascara = "####"
            .AlinhamentoTitulo = SUGridAlignment.Center
            .AlinhamentoConteudo = SUGridAlignment.Center
        End With
        '------------------------------------------------------------
        Me.glfgrid.AdicionaColuna("dsVerba", enuGridColumnType.StringColumn, "Descrição")
        lvcColRubrica = Me.glfgrid.ColunaPorNome("dsVerba")
        With lvcColRubrica
            .Editavel = False
            .ExibirBotaoConsulta = False
            .Obrigatorio = False
            .TipoColuna = enuGridColumnType.StringColumn
            .Tamanho = 50
            .Largura = 65
            .AlinhamentoTitulo = SUGridAlignment.Left
            .AlinhamentoConteudo = SUGridAlignment.Left
        End With

        '------------------------------------------------------------

        Me.glfgrid.AdicionaColuna("cdNaturezaRubrica", enuGridColumnType.NumericColumn, "Rubrica eSocial")
        lvcColRubrica = Me.glfgrid.ColunaPorNome("cdNaturezaRubrica")
        ' Natureza can be typed or picked with the lookup button handled in glfGrid_ButtonClick,
        ' and is checked in glfGrid_CellValidate.
        With lvcColRubrica
            .Editavel = True
            .ExibirBotaoConsulta = True
            .Obrigatorio = False
            .Tamanho = 13
            .TipoColuna = enuGridColumnType.NumericColumn
            .Mascara = "####"
            .AlinhamentoTitulo = SUGridAlignment.Center
            .AlinhamentoConteudo = SUGridAlignment.Center
        End With


        Me.glfgrid.AdicionaColuna("tpRubrica", enuGridColumnType.StringColumn, "Tipo")
        lvcColRubrica = Me.glfgrid.ColunaPorNome("tpRubrica")
        With lvcColRubrica
            .Editavel = False
            .ExibirBotaoConsulta = False
            .Obrigatorio = False
            .TipoColuna = enuGridColumnType.StringColumn
            .Tamanho = 14
            .Largura = 10
            .AlinhamentoTitulo = SUGridAlignment.Left
            .AlinhamentoConteudo = SUGridAlignment.Left
        End With

        Me.glfgrid.AdicionaColuna("codIncCP", enuGridColumnType.NumericColumn, "Previdência")
        lvcColRubrica = Me.glfgrid.ColunaPorNome("codIncCP")
        ' Incidence columns take two digits with mask 00, matching the 00 normalisation in
        ' glfGrid_CellValidate; their lookup button opens mostraListaCamposeSocial.
        With lvcColRubrica
            .Editavel = True
            .ExibirBotaoConsulta = True
            .Obrigatorio = False
            .TipoColuna = enuGridColumnType.NumericColumn
            .Tamanho = 2
            .Mascara = "00"
            .Largura = 10
            .AlinhamentoTitulo = SUGridAlignment.Center
            .AlinhamentoConteudo = SUGridAlignment.Center
        End With

        Me.glfgrid.AdicionaColuna("codIncCPRP", enuGridColumnType.NumericColumn, "RPPS")
        lvcColRubrica = Me.glfgrid.ColunaPorNome("codIncCPRP")
        With lvcColRubrica
            .Editavel = True
            .ExibirBotaoConsulta = True
            .Obrigatorio = False
            .TipoColuna = enuGridColumnType.NumericColumn
            .Tamanho = 2
            .Mascara = "00"
            .Largura = 11
            .AlinhamentoTitulo = SUGridAlignment.Center
            .AlinhamentoConteudo = SUGridAlignment.Center
        End With

        Me.glfgrid.AdicionaColuna("compoeTetoRemun", enuGridColumnType.BooleanColumn, "Teto Remuneratório")
        lvcColRubrica = Me.glfgrid.ColunaPorNome("compoeTetoRemun")
        ' Boolean cell; trgRubrica_ClickExt refreshes its tooltip text when this column is
        ' clicked.
        With lvcColRubrica
            .Editavel = True
            .ExibirBotaoConsulta = False
            .Obrigatorio = False
            .TipoColuna = enuGridColumnType.BooleanColumn
            .Largura = 18
            .AlinhamentoTitulo = SUGridAlignment.Center
            .AlinhamentoConteudo = SUGridAlignment.Center
        End With

        Me.glfgrid.AdicionaColuna("codIncIRRF", enuGridColumnType.NumericColumn, "IRRF")
        lvcColRubrica = Me.glfgrid.ColunaPorNome("codIncIRRF")
        With lvcColRubrica
            .Editavel = True
            .ExibirBotaoConsulta = True
            .Obrigatorio = False
            .TipoColuna = enuGridColumnType.NumericColumn
            .Tamanho = 2
            .Mascara = "00"
            .Largura = 6
            .AlinhamentoTitulo = SUGridAlignment.Center
            .AlinhamentoConteudo = SUGridAlignment.Center
        End With

        Me.glfgrid.AdicionaColuna("codIncFGTS", enuGridColumnType.NumericColumn, "FGTS")
        lvcColRubrica = Me.glfgrid.ColunaPorNome("codIncFGTS")
        With lvcColRubrica
            .Editavel = True
            .ExibirBotaoConsulta = True
            .Obrigatorio = False
            .TipoColuna = enuGridColumnType.NumericColumn
            .Tamanho = 2
            .Mascara = "00"
            .Largura = 6
            .AlinhamentoTitulo = SUGridAlignment.Center
            .AlinhamentoConteudo = SUGridAlignment.Center
        End With

        Me.glfgrid.AdicionaColuna("codIncSIND", enuGridColumnType.NumericColumn, "Contribuição Sindical")

        lvcColRubrica = Me.glfgrid.ColunaPorNome("codIncSIND")
        With lvcColRubrica
            .Editavel = True
            .ExibirBotaoConsulta = True
            .Obrigatorio = False
            .TipoColuna = enuGridColumnType.NumericColumn
            .Tamanho = 2
            .Mascara = "00"
            .Largura = 11
            .AlinhamentoTitulo = SUGridAlignment.Center
            .AlinhamentoConteudo = SUGridAlignment.Center
        End With

        Me.glfgrid.AdicionaColuna("fatorRubr", enuGridColumnType.CurrencyColumn, "Fator")
        lvcColRubrica = Me.glfgrid.ColunaPorNome("fatorRubr")
        ' Currency column. Grava compares and writes it through supConverteNumeroFormatoAmericano,
        ' and CarregaRubricaProcessa resets it to 0.
        With lvcColRubrica
            .Editavel = True
            .ExibirBotaoConsulta = False
            .Obrigatorio = False
            .TipoColuna = enuGridColumnType.CurrencyColumn
            .Tamanho = 5
            .Largura = 7
            .AlinhamentoTitulo = SUGridAlignment.Center
            .AlinhamentoConteudo = SUGridAlignment.Center
        End With

        Me.glfgrid.AdicionaColuna("DSNaturezaRubrica", enuGridColumnType.StringColumn, "DSNaturezaRubrica")
        lvcColRubrica = Me.glfgrid.ColunaPorNome("DSNaturezaRubrica")
        ' The hidden helper columns start here. CarregaRubrica and glfGrid_CellValidate fill them,
        ' and they are never shown.
        With lvcColRubrica
            .Editavel = False
            .Visivel = False
            .ExibirBotaoConsulta = False
            .Obrigatorio = False
            .TipoColuna = enuGridColumnType.StringColumn
        End With


        Me.glfgrid.AdicionaColuna("codIncCP_DB", enuGridColumnType.StringColumn, "codIncCP_DB")
        lvcColRubrica = Me.glfgrid.ColunaPorNome("codIncCP_DB")
        With lvcColRubrica
            .Editavel = False
            .Visivel = False
            .ExibirBotaoConsulta = False
            .Obrigatorio = False
            .TipoColuna = enuGridColumnType.StringColumn
        End With

        Me.glfgrid.AdicionaColuna("DScodIncCP", enuGridColumnType.StringColumn, "DScodIncCP")
        lvcColRubrica = Me.glfgrid.ColunaPorNome("DScodIncCP")
        With lvcColRubrica
            .Editavel = False
            .Visivel = False
            .ExibirBotaoConsulta = False
            .Obrigatorio = False
            .TipoColuna = enuGridColumnType.StringColumn
        End With
        Me.glfgrid.AdicionaColuna("IDcodIncCP", enuGridColumnType.NumericColumn, "IDcodIncCP")

        lvcColRubrica = Me.glfgrid.ColunaPorNome("IDcodIncCP")
        With lvcColRubrica
            .Editavel = False
            .Visivel = False
            .ExibirBotaoConsulta = False
            .Obrigatorio = False
            .TipoColuna = enuGridColumnType.NumericColumn
        End With

        Me.glfgrid.AdicionaColuna("codIncCPRP_DB", enuGridColumnType.StringColumn, "codIncCPRP_DB")
        lvcColRubrica = Me.glfgrid.ColunaPorNome("codIncCPRP_DB")
        With lvcColRubrica
            .Editavel = False
            .Visivel = False
            .ExibirBotaoConsulta = False
            .Obrigatorio = False
            .TipoColuna = enuGridColumnType.StringColumn
        End With

        Me.glfgrid.AdicionaColuna("DScodIncCPRP", enuGridColumnType.StringColumn, "DScodIncCPRP")
        lvcColRubrica = Me.glfgrid.ColunaPorNome("DScodIncCPRP")
        With lvcColRubrica
            .Editavel = False
            .Visivel = False
            .ExibirBotaoConsulta = False
            .Obrigatorio = False
            .TipoColuna = enuGridColumnType.StringColumn
        End With

        Me.glfgrid.AdicionaColuna("IDcodIncCPRP", enuGridColumnType.NumericColumn, "IDcodIncCPRPS")

        lvcColRubrica = Me.glfgrid.ColunaPorNome("IDcodIncCPRP")
        With lvcColRubrica
            .Editavel = False
            .Visivel = False
            .ExibirBotaoConsulta = False
            .Obrigatorio = False
            .TipoColuna = enuGridColumnType.NumericColumn
        End With

        Me.glfgrid.AdicionaColuna("compoeTetoRemun_DB", enuGridColumnType.BooleanColumn, "compoeTetoRemun_DB")
        lvcColRubrica = Me.glfgrid.ColunaPorNome("compoeTetoRemun_DB")
        With lvcColRubrica
            .Editavel = False
            .Visivel = False
            .ExibirBotaoConsulta = False
            .Obrigatorio = False
            .TipoColuna = enuGridColumnType.BooleanColumn
        End With

        Me.glfgrid.AdicionaColuna("DScompoeTetoRemun", enuGridColumnType.BooleanColumn, "DScompoeTetoRemun")
        lvcColRubrica = Me.glfgrid.ColunaPorNome("DScompoeTetoRemun")
        With lvcColRubrica
            .Editavel = False
            .Visivel = False
            .ExibirBotaoConsulta = False
            .Obrigatorio = False
            .TipoColuna = enuGridColumnType.BooleanColumn
        End With

        Me.glfgrid.AdicionaColuna("codIncIRRF_DB", enuGridColumnType.StringColumn, "codIncIRRF_DB")
        lvcColRubrica = Me.glfgrid.ColunaPorNome("codIncIRRF_DB")
        With lvcColRubrica
            .Editavel = False
            .Visivel = False
            .ExibirBotaoConsulta = False
            .Obrigatorio = False
            .TipoColuna = enuGridColumnType.StringColumn
        End With

        Me.glfgrid.AdicionaColuna("DScodIncIRRF", enuGridColumnType.StringColumn, "DScodIncIRRF")
        lvcColRubrica = Me.glfgrid.ColunaPorNome("DScodIncIRRF")
        With lvcColRubrica
            .Editavel = False
            .Visivel = False
            .ExibirBotaoConsulta = False
            .Obrigatorio = False
            .TipoColuna = enuGridColumnType.StringColumn
        End With

        Me.glfgrid.AdicionaColuna("IDcodIncIRRF", enuGridColumnType.NumericColumn, "IDcodIncIRRF")
        lvcColRubrica = Me.glfgrid.ColunaPorNome("IDcodIncIRRF")
        With lvcColRubrica
            .Editavel = False
            .Visivel = False
            .ExibirBotaoConsulta = False
            .Obrigatorio = False
            .TipoColuna = enuGridColumnType.NumericColumn
        End With

        Me.glfgrid.AdicionaColuna("codIncFGTS_DB", enuGridColumnType.StringColumn, "codIncFGTS_DB")
        lvcColRubrica = Me.glfgrid.ColunaPorNome("codIncFGTS_DB")
        With lvcColRubrica
            .Editavel = False
            .Visivel = False
            .ExibirBotaoConsulta = False
            .Obrigatorio = False
            .TipoColuna = enuGridColumnType.StringColumn
        End With

        Me.glfgrid.AdicionaColuna("DScodIncFGTS", enuGridColumnType.StringColumn, "DScodIncFGTS")
        lvcColRubrica = Me.glfgrid.ColunaPorNome("DScodIncFGTS")
        With lvcColRubrica
            .Editavel = False
            .Visivel = False
            .ExibirBotaoConsulta = False
            .Obrigatorio = False
            .TipoColuna = enuGridColumnType.StringColumn
        End With

        Me.glfgrid.AdicionaColuna("IDcodIncFGTS", enuGridColumnType.NumericColumn, "IDcodIncFGTS")
        lvcColRubrica = Me.glfgrid.ColunaPorNome("IDcodIncFGTS")
        With lvcColRubrica
            .Editavel = False
            .Visivel = False
            .ExibirBotaoConsulta = False
            .Obrigatorio = False
            .TipoColuna = enuGridColumnType.NumericColumn
        End With
        Me.glfgrid.AdicionaColuna("codIncSIND_DB", enuGridColumnType.StringColumn, "codIncSIND_DB")
        lvcColRubrica = Me.glfgrid.ColunaPorNome("codIncSIND_DB")
        With lvcColRubrica
            .Editavel = False
            .Visivel = False
            .ExibirBotaoConsulta = False
            .Obrigatorio = False
            .TipoColuna = enuGridColumnType.StringColumn
        End With

        Me.glfgrid.AdicionaColuna("DScodIncSIND", enuGridColumnType.StringColumn, "DScodIncSIND")
        lvcColRubrica = Me.glfgrid.ColunaPorNome("DScodIncSIND")
        With lvcColRubrica
            .Editavel = False
            .Visivel = False
            .ExibirBotaoConsulta = False
            .Obrigatorio = False
            .TipoColuna = enuGridColumnType.StringColumn
        End With

        Me.glfgrid.AdicionaColuna("IDcodIncSIND", enuGridColumnType.NumericColumn, "IDcodIncSINDS")

        lvcColRubrica = Me.glfgrid.ColunaPorNome("IDcodIncSIND")
        With lvcColRubrica
            .Editavel = False
            .Visivel = False
            .ExibirBotaoConsulta = False
            .Obrigatorio = False
            .TipoColuna = enuGridColumnType.NumericColumn
        End With

        ' The layout is built once all columns are defined, then the still-empty grid is
        ' displayed.
        Me.glfgrid.MontaGrid()
        Me.glfgrid.Atualiza()

    End Sub

    ''' <summary>
    ''' Sets the mode, builds the grid and loads the data. A nonzero result from
    ''' SegurancaVerbaCreate, or a non-empty result from Verifica_Seguranca_Calculo, adds (Consulta)
    ''' to the caption. That suffix stops CarregaRubrica from enabling Grava and stops Form_Unload
    ''' from calling SegurancaVerbaDrop.
    ''' </summary>
    Private Sub Form_Load()

        On Error GoTo trata_erro
        ajustaPropriedadesPadrao(Me)
        VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass
        If SegurancaVerbaCreate() = 0 Then
            If Verifica_Seguranca_Calculo(dadosSelecaoFuncionario) <> "" Then
                Me.Caption = "Verbas X Rubricas (Consulta)"
                supSMsgBox("Existe um Processo de Cálculo em andamento ou interrompido.", 48)
            Else
                Me.Caption = "Verbas X Rubricas"
            End If
        Else
            Me.Caption = "Verbas X Rubricas (Consulta)"
        End If

        ' InicializaGrid must come before CarregaRubrica, which fills the glfGrid it creates. Both
        ' sort fields are cleared so the first load is ascending by cdVerba.
        InicializaGrid()
        glfSortDirecao = ""
        glfSortCampo = ""
        CarregaRubrica("cdVerba")
        VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
        Exit Sub

trata_erro:
        supTrataErro(Err, Nothing)
    End Sub
    Private Sub Limpa_Form()
    End Sub

    ''' <summary>
    ''' A click on the header row (Row 0) re-sorts by the clicked column, asking first because the
    ''' reload drops unsaved edits. Columns 1 to 11 follow the visible order set in InicializaGrid,
    ''' and any other column falls back to cdVerba. The chosen name goes straight into ORDER BY in
    ''' CarregaRubrica, which toggles the direction on repeated clicks.
    ''' </summary>
    Private Sub trgRubrica_ClickOnPoint(Row As Integer, Col As Short, Botao As Short, ByRef Cancel As Boolean) Handles trgRubrica.ClickOnPoint

        Dim vpNomeColuna As String = ""
        Dim vpMsgSortedColumn As String = ""

        On Error GoTo trata_erro

        If Row = 0 Then
            Select Case Col
                Case 1
                    vpNomeColuna = "cdVerba"
                    vpMsgSortedColumn = "Confirma a classificação das informações por Verba?" & vbCr & "Os dados informados serão perdidos."
                Case 2
                    vpNomeColuna = "dsVerba"
                    vpMsgSortedColumn = "Confirma a classificação das informações por Descrição?" & vbCr & "Os dados informados serão perdidos."
                Case 3
                    vpNomeColuna = "cdNaturezaRubrica"
                    vpMsgSortedColumn = "Confirma a classificação das informações por Rubrica?" & vbCr & "Os dados informados serão perdidos."
                Case 4
                    vpNomeColuna = "tpRubrica"
                    vpMsgSortedColumn = "Confirma a classificação das informações por Tipo?" & vbCr & "Os dados informados serão perdidos."
                Case 5
                    vpNomeColuna = "codIncCP"
                    vpMsgSortedColumn = "Confirma a classificação das informações por Previdência?" & vbCr & "Os dados informados serão perdidos."
                Case 6
                    vpNomeColuna = "codIncCPRP"
                    vpMsgSortedColumn = "Confirma a classificação das informações por RPPS?" & vbCr & "Os dados informados serão perdidos."
                Case 7
                    vpNomeColuna = "compoeTetoRemun"
                    vpMsgSortedColumn = "Confirma a classificação das informações por Teto Remuneratório?" & vbCr & "Os dados informados serão perdidos."
                Case 8
                    vpNomeColuna = "codIncIRRF"
                    vpMsgSortedColumn = "Confirma a classificação das informações por IRRF?" & vbCr & "Os dados informados serão perdidos."
                Case 9
                    vpNomeColuna = "codIncFGTS"
                    vpMsgSortedColumn = "Confirma a classificação das informações por FGTS?" & vbCr & "Os dados informados serão perdidos."
                Case 10
                    vpNomeColuna = "codIncSIND"
                    vpMsgSortedColumn = "Confirma a classificação das informações por Contribuição?" & vbCr & "Os dados informados serão perdidos."
                Case 11
                    vpNomeColuna = "fatorRubr"
                    vpMsgSortedColumn = "Confirma a classificação das informações por Fator?" & vbCr & "Os dados informados serão perdidos."
                Case Else
                    vpNomeColuna = "cdVerba"
                    vpMsgSortedColumn = "Confirma a classificação das informações por Verba?" & vbCr & "Os dados informados serão perdidos."
            End Select
            ' Only 6, the Yes reply of a Yes/No prompt, triggers the reload; any other answer
            ' leaves the grid as it is.
            If supFMsgBox(vpMsgSortedColumn, 4, 0) = 6 Then
                CarregaRubrica(vpNomeColuna)
            End If
        End If

        Exit Sub
trata_erro:
        supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' Blocks typing in an incidence column whose loaded code is locked. zzzCelulaEnabled is asked
    ''' with the row's _DB value and, when it refuses, a message is shown and KeyAscii is set to 0
    ''' so the key is discarded.
    ''' </summary>
    Private Sub trgRubrica_keyPress(ByRef KeyAscii As Short) Handles trgRubrica.KeyPress
        On Error GoTo trata_erro

        ' Syncs the cursor with the grid row so the _DB reads refer to the cell being typed in.
        Me.glfgrid.dados.index = trgRubrica.RowIndex
        Select Case trgRubrica.ColumnIndex
            Case 5
                If zzzCelulaEnabled("codIncCP", VB6SpecialMethods.ByVal6(Me.glfGrid.Dados.Fields("codIncCP_DB").AsString)) = False Then
                    supSMsgBox("Não é permitido alterar esta Incidência Tributária.", 48)
                    KeyAscii = 0
                    trgRubrica.SetFocus()
                End If
            Case 6
                If zzzCelulaEnabled("codIncCPRP", VB6SpecialMethods.ByVal6(Me.glfGrid.Dados.Fields("codIncCPRP_DB").AsString)) = False Then
                    supSMsgBox("Não é permitido alterar esta Incidência Tributária.", 48)
                    KeyAscii = 0
                End If
            Case 7
                If zzzCelulaEnabled("codIncIRRF", VB6SpecialMethods.ByVal6(Me.glfGrid.Dados.Fields("codIncIRRF_DB").AsString)) = False Then
                    supSMsgBox("Não é permitido alterar esta Incidência Tributária.", 48)
                    KeyAscii = 0
                End If
            Case 8
                If zzzCelulaEnabled("codIncFGTS", VB6SpecialMethods.ByVal6(Me.glfGrid.Dados.Fields("codIncFGTS_DB").AsString)) = False Then
                    supSMsgBox("Não é permitido alterar esta Incidência Tributária.", 48)
                    KeyAscii = 0
                End If
            Case 9
                If zzzCelulaEnabled("codIncSIND", VB6SpecialMethods.ByVal6(Me.glfGrid.Dados.Fields("codIncSIND_DB").AsString)) = False Then
                    supSMsgBox("Não é permitido alterar esta Incidência Tributária.", 48)
                    KeyAscii = 0
                End If
        End Select
        Exit Sub

trata_erro:
        supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' A click on column 7 rebuilds the teto tooltip text from the stored boolean: Sim when true,
    ''' Não when false.
    ''' </summary>
    Private Sub trgRubrica_ClickExt(Row As Integer, Col As Short, Button As Short) Handles trgRubrica.ClickExt

        If Col = 7 Then
            Dim valTeto As Boolean = Me.glfgrid.dados.fieldByname("compoeTetoRemun").asBoolean
            If valTeto Then
                Me.glfgrid.dados.fieldByname("DScompoeTetoRemun").asString = "Sim"
            Else
                Me.glfgrid.dados.fieldByname("DScompoeTetoRemun").asString = "Não"
            End If
        End If

    End Sub

End Class
