Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports VBLibrary.VB6
Imports SULibrary
Imports SUControls

Public Class clrInstalacaoRais
  Inherits SUControlador

#Region " Declarações "

  ''' <summary>
  ''' Set True by MostraInstalacao before it reads, and set False there when the year has no
  ''' InstalacaoRais row. The save uses it to decide whether to delete the old row first and whether
  ''' the log entry says ALT or INC.
  ''' </summary>
  Private glfRegistroExiste As Short
  ''' <summary>
  ''' Base year being edited. It is set by CriaIndiceAgrupada, mskAnoBase_Leave and
  ''' MostraInstalacao, and it decides the tipo-ponto offset: from 2014 on, the combo index equals
  ''' the stored code.
  ''' </summary>
  Private glfAnoBase As Short
  ''' <summary>
  ''' Loop index shared by many methods instead of a local. Armazena_Dados_Empresa writes into
  ''' glfTabelaCampo(x), so it relies on the save loop having x on the current row, and any method
  ''' that loops over x changes it for its caller.
  ''' </summary>
  Private x As Short
  ''' <summary>
  ''' Code of the company whose own database AbreEmpresa, Abre_DataBaseEmpresaAgrupada and the save
  ''' loops open. It must be set before those calls, because the folder name and the database name
  ''' are both built from it.
  ''' </summary>
  Private glfcdEmpresa As Short
  ''' <summary>
  ''' Used as a flag: reset to 0 before a check, set to True (-1 as a Short) when a company cannot
  ''' be grouped. tgrnrCampo_CellValidate reads it after AbreEmpresa to cancel the cell.
  ''' </summary>
  Private glfErroAcesso As Short
  ''' <summary>
  ''' Generation date written to InstalacaoRais. An empty string is inserted as Null, any other
  ''' value as a #mm/dd/yyyy# literal. MostraInstalacao loads it only when the stored year is the
  ''' one before glbDtRef's year.
  ''' </summary>
  Private glfdtGeracao As String = ""
  ''' <summary>
  ''' Rectification date, handled the same way as glfdtGeracao: empty becomes Null, otherwise a
  ''' #mm/dd/yyyy# literal.
  ''' </summary>
  Private glfdtRetificacao As String = ""
  ''' <summary>
  ''' One-character generation flag. Form_Load sets it to "S", MostraInstalacao reloads it from the
  ''' record, and the save writes "S" when it is empty.
  ''' </summary>
  Private glfinGeracaoOK As New VB6FixedString(1)
  Private SnpInstalacaoRais As DAORecordset
  ''' <summary>
  ''' Destination-company handles: the save and the checks close the one matching glbPlataforma (the
  ''' ODBC handle for SQL Server, the other for Access) after each company is processed.
  ''' </summary>
  Private glfDataBaseEmpresaDestino As DAODatabase
  Private glfDataBaseEmpresadestinoODBC As DAODatabase
  Private glfWorkSpaceEmpresa As DAOWorkspace
  ''' <summary>
  ''' Tab captions filled from index 1 in Form_Load; the ampersand marks each caption's access key.
  ''' </summary>
  Private glfTabItens() As String
  ''' <summary>
  ''' Rows of the grouped-companies grid: campo1 is the company code, campo2 its name, and campo3
  ''' its registration number, which Armazena_Dados_Empresa fills during the save and which becomes
  ''' NrInscricao in EmpresaAgrupadaRais.
  ''' </summary>
  Private glfTabelaCampo() As typQualquer 'nmCampoGrid
  ''' <summary>
  ''' Codes of the grouped companies as loaded by MostraInstalacao. Before the current list is
  ''' applied, the save uses them to reset cdEmpresaApresenta to 0 in each previously grouped
  ''' company, so companies dropped from the grid end up ungrouped.
  ''' </summary>
  Private glfTabelaCampoSalvo() As typQualquer 'nmCampoGrid
  ''' <summary>
  ''' Rows of the percentage grid: campo1 is the branch code (0 shown as "Todas"), campo2 the branch
  ''' name, and campo3 to campo8 the six percentages as three-digit text such as "005".
  ''' </summary>
  Private glfTabelaPercentual() As typQualquer 'PercentualGrid
  ''' <summary>
  ''' Nonzero when the loaded record names another company in cdEmpresaApresenta. In that case the
  ''' grouped grid is disabled, the code is shown on tab 1, and the save writes it back as
  ''' cdEmpresaApresenta, with values of 0 or less written as 0.
  ''' </summary>
  Private glfCdEmpresaAgrupadora As Short
  ''' <summary>
  ''' Makes CriaIndiceAgrupada choose the default year only on its first run after Form_Load sets
  ''' this to True.
  ''' </summary>
  Private glfPrimeiraVez As Short
  ''' <summary>
  ''' Copied from InControle when a record loads and written back unchanged as inControle on save;
  ''' this form never edits it.
  ''' </summary>
  Private glfControle As Short
  ''' <summary>
  ''' Rows of the union grid: campo1 branch code, campo2 branch name, then pairs of code and
  ''' "code-description" text. The codes are campo3, 5, 7, 9 and 11, each followed by its text, and
  ''' grid columns 3 to 7 show the code fields.
  ''' </summary>
  Private glfAssociativa() As typQualquer 'AssociativaGrid

#End Region

#Region " Suporte a controles "

  ''' <summary>
  ''' The grids hold no data of their own. Each asks for cell values through its Fetch handler,
  ''' which reads the matching array by row and column.
  ''' </summary>
  Public WithEvents TrgAssociativa As SUControls.ISUGrid
  Public WithEvents cboPonto As SUControls.ISUComboBox
  Public WithEvents chkInParticipaPAT As SUControls.ISUCheckBox
  Public WithEvents mskCdIndice As SUControls.ISUMask
  Public WithEvents mskCNPJCentralizadora As SUControls.ISUMask
  Public WithEvents mskNrCGCAssistencial As SUControls.ISUMask
  Public WithEvents mskNrCGCAssociativa As SUControls.ISUMask
  Public WithEvents mskNrCGCConfederativa As SUControls.ISUMask
  Public WithEvents mskNrCGCSindical As SUControls.ISUMask
  Public WithEvents sbbButtonBar As SUControls.ISUButtonBar
  Public WithEvents picPrincipal As SUControls.ISUSSTab
  Public WithEvents cboMeses As SUControls.ISUComboBox
  Public WithEvents msknrProprietarios As SUControls.ISUMask
  Public WithEvents mskAnoBase As SUControls.ISUMask
  Public WithEvents tgrnrCampo As SUControls.ISUGrid
  Public WithEvents mskValorAssociativa As SUControls.ISUMask
  Public WithEvents mskValorSindical As SUControls.ISUMask
  Public WithEvents mskValorAssistencial As SUControls.ISUMask
  Public WithEvents mskValorConfederativa As SUControls.ISUMask
  Public WithEvents optEmpresa As SUControls.ISUOptionButton
  Public WithEvents tgrPercentual As SUControls.ISUGrid
  Public WithEvents panPagina1 As SUControls.ISUPictureBox
  Public WithEvents panPagina2 As SUControls.ISUPictureBox
  Public WithEvents panPagina3 As SUControls.ISUPictureBox
  Public WithEvents panPagina4 As SUControls.ISUPictureBox
  Public WithEvents panPagina5 As SUControls.ISUPictureBox
  Public WithEvents lblmsgAgrupada As SUControls.ISULabel
  Public WithEvents optResponsavel As SUControls.ISUOptionButton

#End Region

  ''' <summary>
  ''' Hands the form to SUControlador; all control references below are used through that form.
  ''' </summary>
  Public Sub New(ByVal parForm As SUControls.ISUForm)
    MyBase.New(parForm)
  End Sub

#Region " Procedimentos de Implementação "    ' em ordem alfabética 

  ''' <summary>
  ''' Confirms that the company in glfcdEmpresa can be grouped under the current one. Its database
  ''' must exist on the server and open through ODBC, carry the expected version, have a legal
  ''' nature set, have an InstalacaoRais row for glfAnoBase, and not be grouped by a third company.
  ''' Each refusal shows a message and sets glfErroAcesso. supCreateRecordset returning True is
  ''' treated as a failure here and in every other method.
  ''' </summary>
  Private Sub Abre_DataBaseEmpresaAgrupada()

    Dim SnpEmpresa As DAORecordset

    ' --- c/ampuleta
    Screen6.MousePointer = vbHourglass
    ' Unexpected runtime errors jump to the label at the end, which reports through supTrataErro
    ' and restores the pointer. They do not set glfErroAcesso.
    On Error GoTo Abre_DataBaseEmpresaAgrupada_Erro
    ' Cleared first so that only a refusal found in this run marks the company as rejected.
    glfErroAcesso = 0

    ' Changes to the company's folder: glbPathDatabase, a backslash only if the path lacks one,
    ' then the code padded to four digits. For example, code 7 under "C:\Dados" gives
    ' "C:\Dados\0007".
    ChDir(glbPathDatabase & If(Right(glbPathDatabase, 1) = "\", "", "\") & Format6(glfcdEmpresa, "0000", 0, 0))
    ' The database name for this company comes from TraduzBancoDadosINI and is kept in
    ' glbItemSelect, which the catalog query and the connection string below both use.
    glbItemSelect = TraduzBancoDadosINI(glfcdEmpresa, "")
    ' Looks the name up in the server catalog with both sides upper-cased, so the match ignores
    ' case.
    If supCreateRecordset("SELECT * 
                            FROM master.dbo.sysdatabases 
                           WHERE UPPER(name) = '" & UCase(glbItemSelect) & "'",
                          cmODBCNoPrompt, glbDatabase, glbDataBaseODBC,
                          tyRecOpenForwardOnly, glbPlataforma, SnpEmpresa) Then
      Exit Sub
    End If
    ' When the database is not in the catalog and a destination handle is already open, the handle
    ' is closed and the method goes on. The message and the flag appear only when no handle
    ' exists.
    If SnpEmpresa.EOF Then
      SnpEmpresa.Close()
      If Not IsNothing(glfDataBaseEmpresaDestino) Then
        glfDataBaseEmpresaDestino.Close()
      Else
        supSMsgBox("Base de Dados desta Empresa não foi encontrada.", vbExclamation + vbOKOnly)
        glfErroAcesso = True
        Exit Sub
      End If
    End If
    SnpEmpresa.Close()

    ' A fresh ODBC workspace is created on each call; the company database itself is opened
    ' through the connection string on the next line.
    glfWorkSpaceEmpresa = DBEngine6.CreateWorkspace("", "", "", dbUseODBC)
    If Not supAbreBancoDadosODBC(RetornaConnStringParaBancoDados(CStr(glbItemSelect)),
                                 "ODBC", glfDataBaseEmpresadestinoODBC) Then
      Exit Sub
    End If
    ' A QueryTimeout of 0 lets queries on the company database run without a time limit.
    glfDataBaseEmpresadestinoODBC.QueryTimeout = 0

    ' RetornaVersao gives -1 when VersaoBanco cannot be read or is null, so a missing version also
    ' fails this comparison with the fixed expected value and blocks grouping.
    If RetornaVersao() <> 5220100 Then
      supSMsgBox("Versão Empresa Agrupada <> Empresa Agrupadora", vbExclamation + vbOKOnly)
      glfErroAcesso = True
      Exit Sub
    End If

    If supCreateRecordset("SELECT * 
                        FROM Empresa",
                          cmODBCNoPrompt, glfDataBaseEmpresaDestino,
                          glfDataBaseEmpresadestinoODBC, tyRecOpenForwardOnly,
                          glbPlataforma, SnpEmpresa) Then
      Screen6.MousePointer = vbDefault
      Exit Sub
    End If

    ' A legal-nature code holding a single space counts as not filled in.
    If SnpEmpresa("CdNaturezaJuridica").Value = " " Then
      supSMsgBox("Natureza Jurídica na Empresa não informado.",
                vbCritical + vbOKOnly)
      SnpEmpresa.Close()
      glfErroAcesso = True
      Exit Sub
    End If
    SnpEmpresa.Close()

    If supCreateRecordset("SELECT * 
                        FROM InstalacaoRais
                       WHERE dtAnoBase = " & glfAnoBase,
                          cmODBCNoPrompt, glfDataBaseEmpresaDestino,
                          glfDataBaseEmpresadestinoODBC, tyRecOpenForwardOnly,
                          glbPlataforma, SnpEmpresa) Then
      Screen6.MousePointer = vbDefault
      Exit Sub
    End If

    ' No row for glfAnoBase, or a null year, means the company has no installation for this year.
    If SnpEmpresa.EOF Or IsNull(SnpEmpresa("DtAnoBase").Value) Then
      supSMsgBox("Falta Instalação RAIS desta Empresa.",
                 vbExclamation + vbOKOnly)
      glfErroAcesso = True
      Exit Sub
    End If
    ' cdEmpresaApresenta 0 means not grouped, and a value equal to glbCdEmpresa means already
    ' grouped by this company; both are accepted. For example, with current company 10, a stored
    ' 25 is rejected with a message naming 25.
    If SnpEmpresa("cdEmpresaApresenta").Value <> 0 And SnpEmpresa("cdEmpresaApresenta").Value <> glbCdEmpresa Then
      supSMsgBox("Empresa já está agrupada pela empresa " & LTrim(SnpEmpresa("cdEmpresaApresenta").Value) & ".",
                 vbExclamation + vbOKOnly)
      glfErroAcesso = True
      Exit Sub
    End If
    SnpEmpresa.Close()

    ' Closes the handle that matches the platform: the ODBC one unless the platform is Access.
    If glbPlataforma <> tyPlataforma.Access Then
      glfDataBaseEmpresadestinoODBC.Close()
    Else
      glfDataBaseEmpresaDestino.Close()
    End If

    ' Errors are ignored from here, so reaching Exit Sub cannot fall into the error label.
    On Error Resume Next
  Exit Sub

Abre_DataBaseEmpresaAgrupada_Erro:

    supTrataErro("Abre_DataBaseEmpresaAgrupada", ErrorToString())
    On Error Resume Next
    Screen6.MousePointer = vbDefault

  End Sub

  ''' <summary>
  ''' Checks that glfcdEmpresa is in the main database's RolEmpresas list before running the full
  ''' check in that company's own database. Results come back only through glfErroAcesso.
  ''' </summary>
  Private Sub AbreEmpresa()

    Dim SnpEmpresa As DAORecordset
    If supCreateRecordset("select * from RolEmpresas where CdEmpresa =" & CStr(glfcdEmpresa),
                          cmODBCNoPrompt, glbDatabase, glbDataBaseODBC,
                          tyRecOpenForwardOnly, glbPlataforma, SnpEmpresa) Then
      ' If the lookup query itself fails, the method returns before glfErroAcesso is reset, so the
      ' caller sees whatever value the flag already held.
      Exit Sub
    End If

    glfErroAcesso = 0
    If SnpEmpresa.EOF Then
      supSMsgBox("Empresa não cadastrada", vbCritical + vbOKOnly)
      SnpEmpresa.Close()
      glfErroAcesso = True
    Else
      ' Only a registered company reaches the detailed check; that check may set glfErroAcesso in
      ' turn.
      Abre_DataBaseEmpresaAgrupada()
    End If
    ' Restores the pointer that Abre_DataBaseEmpresaAgrupada set to the hourglass.
    Screen6.MousePointer = vbDefault
    SnpEmpresa.Close()

  End Sub

  ''' <summary>
  ''' Rebuilds the cdEmpresa column of EmpresaAgrupadaRais as SMALLINT NOT NULL when reading that
  ''' column fails, then rebuilds the table's constraints through
  ''' AltEmpresaAgrupadaRaisAcertoJaExiste. Every error is ignored, so each statement runs even if
  ''' the one before it failed.
  ''' </summary>
  Private Sub AltEmpresaAgrupadaRaisAcerto()

    Dim SnpEmpresaAgrupadaRais As DAORecordset
    Dim SQL As String

    On Error Resume Next

    SQL = "SELECT cdEmpresa 
                        FROM EmpresaAgrupadaRais "

    ' A True result means the table cannot be read with a cdEmpresa column, and that case takes
    ' the rebuild path.
    If supCreateRecordset(SQL,
                          cmNomeDeTabela, glbDataBaseEmpresa,
                          glbDatabaseEmpresaODBC, tyRecOpenForwardOnly,
                          glbPlataforma, SnpEmpresaAgrupadaRais) Then

      SnpEmpresaAgrupadaRais.Close()

      ' The rebuild goes through a work column in a fixed order: add CampoWork, copy cdEmpresa
      ' into it, drop cdEmpresa, add it back with the new type, copy the values back, then drop
      ' CampoWork. Dropping cdEmpresa before the first copy would lose the codes.
      SQL = "ALTER TABLE EmpresaAgrupadaRais 
                          ADD CampoWork SMALLINT NOT NULL"
      Call supCreateRecordset(SQL, cmNomeDeTabela, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tyRecOpenDynamic, glbPlataforma)
      SQL = " UPDATE EmpresaAgrupadaRais 
                      SET CampoWork = cdEmpresa"
      Call supCreateRecordset(SQL, cmNomeDeTabela, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tyRecOpenDynamic, glbPlataforma)
      SQL = "ALTER TABLE EmpresaAgrupadaRais 
                         DROP COLUMN cdEmpresa"
      Call supCreateRecordset(SQL, cmNomeDeTabela, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tyRecOpenDynamic, glbPlataforma)
      SQL = "ALTER TABLE EmpresaAgrupadaRais 
                          ADD cdEmpresa SMALLINT NOT NULL "
      Call supCreateRecordset(SQL, cmNomeDeTabela, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tyRecOpenDynamic, glbPlataforma)
      SQL = " UPDATE EmpresaAgrupadaRais 
                      SET cdEmpresa = CampoWork"
      Call supCreateRecordset(SQL, cmNomeDeTabela, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tyRecOpenDynamic, glbPlataforma)
      SQL = "ALTER TABLE EmpresaAgrupadaRais 
                         DROP COLUMN CampoWork"
      Call supCreateRecordset(SQL, cmNomeDeTabela, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tyRecOpenDynamic, glbPlataforma)

      ' Both paths end by resetting the constraints and the primary key.
      Call AltEmpresaAgrupadaRaisAcertoJaExiste()

      Exit Sub

    Else

      SnpEmpresaAgrupadaRais.Close()

      Call AltEmpresaAgrupadaRaisAcertoJaExiste()

      On Error Resume Next
      Exit Sub

    End If

  End Sub

  ''' <summary>
  ''' Drops every constraint and index-backed object on EmpresaAgrupadaRais, then adds a clustered
  ''' primary key on (dtAnoBase, cdEmpresa), so that the table holds at most one row per year and
  ''' company. Errors are ignored throughout.
  ''' </summary>
  Private Sub AltEmpresaAgrupadaRaisAcertoJaExiste()

    Dim SnpConstraints As DAORecordset
    Dim SQL As String

    On Error Resume Next

    ' The subquery returns EmpresaAgrupadaRais's own object id (taken from its sysindexes rows),
    ' so this lists the objects whose parent is that table, such as its constraints.
    SQL = "SELECT *
                    FROM sysobjects
                   WHERE parent_obj IN (
                                          SELECT sysindexes.id
                                            FROM sysindexes, sysobjects
                                           WHERE sysobjects.id   = sysindexes.id
                                             AND sysobjects.name = 'EmpresaAgrupadaRais'
                                       )"

    If Not supCreateRecordset(SQL,
                          cmNomeDeTabela, glbDataBaseEmpresa,
                          glbDatabaseEmpresaODBC, tyRecOpenForwardOnly,
                          glbPlataforma, SnpConstraints) Then

      ' When no dependent objects are found, the fallback reads the table's index rows and tries
      ' to drop each by name as a constraint.
      If SnpConstraints.EOF Then
        SnpConstraints.Close()

        SQL = "SELECT sysindexes.*
                            FROM sysindexes, sysobjects
                           WHERE sysobjects.id   = sysindexes.id
                             AND sysobjects.name = 'EmpresaAgrupadaRais'"

        If supCreateRecordset(SQL,
                              cmNomeDeTabela, glbDataBaseEmpresa,
                              glbDatabaseEmpresaODBC, tyRecOpenForwardOnly,
                              glbPlataforma, SnpConstraints) Then
          ' If the fallback query fails, the method returns before the primary key is added.
          Exit Sub
        End If

        While Not SnpConstraints.EOF
          supCreateRecordset("ALTER TABLE EmpresaAgrupadaRais 
                                         DROP CONSTRAINT " & SnpConstraints("Name").Value,
                             cmNomeDeTabela, glbDataBaseEmpresa,
                             glbDatabaseEmpresaODBC, tyRecOpenDynamic, glbPlataforma)
          SnpConstraints.MoveNext()
        End While

      Else

        ' Drops each dependent object by name; the result of each drop is not checked.
        Do While Not SnpConstraints.EOF
          If Not supCreateRecordset("ALTER TABLE EmpresaAgrupadaRais 
                                     DROP CONSTRAINT " & SnpConstraints("Name").Value,
                                    cmNomeDeTabela, glbDataBaseEmpresa,
                                    glbDatabaseEmpresaODBC, tyRecOpenDynamic, glbPlataforma) Then
          End If
          SnpConstraints.MoveNext()
        Loop
      End If
      SnpConstraints.Close()
    End If

    ' A second, identical drop pass runs before the key is created.
    SQL = "SELECT *
                    FROM sysobjects
                   WHERE parent_obj IN (
                                          SELECT sysindexes.id
                                            FROM sysindexes, sysobjects
                                           WHERE sysobjects.id   = sysindexes.id
                                             AND sysobjects.name = 'EmpresaAgrupadaRais'
                                       )"

    If Not supCreateRecordset(SQL,
                          cmNomeDeTabela, glbDataBaseEmpresa,
                          glbDatabaseEmpresaODBC, tyRecOpenForwardOnly,
                          glbPlataforma, SnpConstraints) Then

      If SnpConstraints.EOF Then
        SnpConstraints.Close()

        SQL = "SELECT sysindexes.*
                            FROM sysindexes, sysobjects
                           WHERE sysobjects.id   = sysindexes.id
                             AND sysobjects.name = 'EmpresaAgrupadaRais'"

        If supCreateRecordset(SQL,
                              cmNomeDeTabela, glbDataBaseEmpresa,
                              glbDatabaseEmpresaODBC, tyRecOpenForwardOnly,
                              glbPlataforma, SnpConstraints) Then
          Exit Sub
        End If

        While Not SnpConstraints.EOF
          supCreateRecordset("ALTER TABLE EmpresaAgrupadaRais 
                                         DROP CONSTRAINT " & SnpConstraints("Name").Value,
                             cmNomeDeTabela, glbDataBaseEmpresa,
                             glbDatabaseEmpresaODBC, tyRecOpenDynamic, glbPlataforma)
          SnpConstraints.MoveNext()
        End While

      Else

        Do While Not SnpConstraints.EOF
          If Not supCreateRecordset("ALTER TABLE EmpresaAgrupadaRais 
                                     DROP CONSTRAINT " & SnpConstraints("Name").Value,
                                    cmNomeDeTabela, glbDataBaseEmpresa,
                                    glbDatabaseEmpresaODBC, tyRecOpenDynamic, glbPlataforma) Then
          End If
          SnpConstraints.MoveNext()
        Loop
      End If
      SnpConstraints.Close()
    End If

    ' WITH NOCHECK and ON [PRIMARY] are SQL Server syntax; the key columns match the
    ' year-and-company pairs that the save writes into this table.
    SQL = "ALTER TABLE EmpresaAgrupadaRais WITH NOCHECK 
                          ADD CONSTRAINT PK_EmpresaAgrupadaRais 
                              PRIMARY KEY CLUSTERED (dtAnoBase,cdEmpresa)
                                                 ON [PRIMARY]"
    Call supCreateRecordset(SQL, cmNomeDeTabela, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tyRecOpenDynamic, glbPlataforma)

  End Sub

  ''' <summary>
  ''' Reads the first Empresa row of the destination database left open by the caller. It copies the
  ''' name and the registration number into glfTabelaCampo(x), where x is the caller's current loop
  ''' row. Errors are swallowed, so a failed read leaves campo2 and campo3 unchanged.
  ''' </summary>
  Private Sub Armazena_Dados_Empresa()

    ' --- c/ampuleta
    On Error GoTo Armazena_Dados_Empresa_Erro

    Dim Nome_da_empresa As String
    Dim CGC As VB6FixedString
    Dim SnpEmpresa As DAORecordset

    Nome_da_empresa = New VB6FixedString(60)

    If supCreateRecordset("Empresa",
                          cmNomeDeTabela, glfDataBaseEmpresaDestino,
                          glfDataBaseEmpresadestinoODBC, tyRecOpenForwardOnly,
                          glbPlataforma, SnpEmpresa) Then
    Else
      ' campo3 holds the registration number as text from Str6; the save later inserts Val of it
      ' as NrInscricao.
      glfTabelaCampo(x).campo2 = SnpEmpresa("nmEmpresa").Value
      glfTabelaCampo(x).campo3 = Str6(SnpEmpresa("nrInscricao").Value)
      SnpEmpresa.Close()
    End If

    On Error Resume Next
  Exit Sub

Armazena_Dados_Empresa_Erro:

    On Error Resume Next

  End Sub

  ''' <summary>
  ''' Removes the grid's current row from glfAssociativa. Each later row moves up one slot, and then
  ''' the array shrinks by one. For example, with three rows and row 2 deleted, row 3 is copied into
  ''' slot 2 and the upper bound drops to 2. The loop's upper limit is the grid's Rows, which must
  ''' equal the array's upper bound.
  ''' </summary>
  Private Sub excluilinhaAssociativa()

    If TrgAssociativa.RowIndex > 0 Then
      For x = TrgAssociativa.RowIndex + 1 To TrgAssociativa.Rows

        glfAssociativa(x - 1).campo1 = glfAssociativa(x).campo1
        glfAssociativa(x - 1).campo2 = glfAssociativa(x).campo2
        glfAssociativa(x - 1).campo3 = glfAssociativa(x).campo3
        glfAssociativa(x - 1).campo4 = glfAssociativa(x).campo4
        glfAssociativa(x - 1).campo5 = glfAssociativa(x).campo5
        glfAssociativa(x - 1).campo6 = glfAssociativa(x).campo6
        glfAssociativa(x - 1).campo7 = glfAssociativa(x).campo7
        glfAssociativa(x - 1).campo8 = glfAssociativa(x).campo8
        glfAssociativa(x - 1).campo9 = glfAssociativa(x).campo9
        glfAssociativa(x - 1).campo10 = glfAssociativa(x).campo10
        glfAssociativa(x - 1).campo11 = glfAssociativa(x).campo11
        glfAssociativa(x - 1).campo12 = glfAssociativa(x).campo12
      Next x
      ' If the grid showed more rows than the array holds, the copy above would read past the end.
      ' Keeping Rows equal to UBound6 prevents that.
      ReDim Preserve glfAssociativa(UBound6(glfAssociativa, 1) - 1)

      ' An empty array gets a new blank row, so the grid never ends up with zero editable rows.
      If UBound6(glfAssociativa, 1) = 0 Then
        IncluiNovaLinhaAssociativa()
      Else
        TrgAssociativa.Rows = UBound6(glfAssociativa, 1)
        TrgAssociativa.Refresh(0)
      End If

    End If

  End Sub

  ''' <summary>
  ''' Adds one blank slot at the end and sets the grid's Rows to the new upper bound. Slot 0 is
  ''' never shown, so N data rows mean an upper bound of N.
  ''' </summary>
  Private Sub IncluiNovaLinhaAssociativa()

    ReDim Preserve glfAssociativa(UBound6(glfAssociativa, 1) + 1)

    TrgAssociativa.Rows = UBound6(glfAssociativa, 1)
    TrgAssociativa.Refresh(0)

  End Sub

  ''' <summary>
  ''' The tipo-ponto texts are long, so the tooltip repeats the chosen text in full. This is done
  ''' only on the desktop, where the control is cast to an object that exposes ToolTipText.
  ''' </summary>
  Public Shadows Sub cboPonto_Change()

    Try

      If supAmbienteDesktop() Then
        CObj(cboPonto).ToolTipText = cboPonto.Text
      End If
    Catch ex As Exception
      supTrataErro(Err(), Nothing)

    End Try
  End Sub

  ''' <summary>
  ''' Keeps the tooltip in step when an item is picked by mouse.
  ''' </summary>
  Public Shadows Sub cboPonto_Click()

    Try

      If supAmbienteDesktop() Then
        CObj(cboPonto).ToolTipText = cboPonto.Text
      End If

    Catch ex As Exception
      supTrataErro(Err(), Nothing)
    End Try

  End Sub

  ''' <summary>
  ''' Keeps the tooltip in step while the list scrolls.
  ''' </summary>
  Public Shadows Sub cboPonto_Scroll()
    Try

      If supAmbienteDesktop() Then
        CObj(cboPonto).ToolTipText = cboPonto.Text
      End If

    Catch ex As Exception
      supTrataErro(Err(), Nothing)
    End Try
  End Sub

  ''' <summary>
  ''' The economic-index code can be edited only while PAT participation is checked. Unchecking
  ''' clears the code and its description, and the save then writes cdIndice as Val("") = 0.
  ''' MostraInstalacao calls this after loading the checkbox to apply the same state.
  ''' </summary>
  Public Shadows Sub chkInParticipaPAT_Click()

    Try

      ' Comparing with vbChecked turns the checkbox's three-state value into a plain enabled or
      ' disabled state.
      mskCdIndice.Enabled = chkInParticipaPAT.Value = vbChecked

      If Not mskCdIndice.Enabled Then
        mskCdIndice.Clear()
        mskCdIndice.Description = ""
      End If

    Catch ex As Exception

      supTrataErro(Err(), Nothing)

    End Try

  End Sub

  Public Shadows Sub mskCdIndice_ButtonClick()

    Try

      ' DoEvents6 lets pending screen updates finish before the lookup window opens.
      DoEvents6()

      Screen6.MousePointer = vbHourglass

      ' The lookup leaves the chosen code in glbItemSelect, or an empty value if nothing was
      ' picked.
      Call ConsultaTabela("Indicador Economico Mensal", "")

      supVoltaCampo(mskCdIndice)

      ' The code goes into the mask, and glbItemSelect is then reset to Null6 so that a later
      ' handler does not reuse this selection. TAB then moves focus on.
      If glbItemSelect <> "" Then
        mskCdIndice.Text = glbItemSelect
        glbItemSelect = VB6VariantMethods.Null6
        SendKeys("{TAB}", False)
      End If

    Catch ex As Exception

      supTrataErro(Err(), Nothing)

    Finally

      ' Runs on every exit path, so the hourglass never stays on after the lookup.
      Screen6.MousePointer = vbDefault 'ampulheta

    End Try

  End Sub

  ''' <summary>
  ''' An empty CNPJ becomes "0" before validation, so supValidaCampo and supValidaCGC receive a
  ''' number rather than blank text. A number that fails the CGC check gives a message, and focus
  ''' returns to the mask only while the mask is visible.
  ''' </summary>
  Public Shadows Sub mskCNPJCentralizadora_Leave()

    Try

      If mskCNPJCentralizadora.Text = "" Then mskCNPJCentralizadora.Text = "0"

      If Not supValidaCampo(mskCNPJCentralizadora) Then Exit Sub

      If Not supValidaCGC(mskCNPJCentralizadora) Then
        MsgBox6("Número CNPJ não está correto.", MsgBoxStyle.Exclamation, Nothing)
        If mskCNPJCentralizadora.Visible Then supVoltaCampo(mskCNPJCentralizadora)
      End If

    Catch ex As Exception

      supTrataErro(Err(), Nothing)

    End Try

  End Sub

  ''' <summary>
  ''' Same blank-to-"0" rule and CNPJ check as above, but focus always returns to this mask when the
  ''' number is wrong.
  ''' </summary>
  Public Shadows Sub mskNrCGCAssistencial_Leave()

    Try

      If mskNrCGCAssistencial.Text = "" Then mskNrCGCAssistencial.Text = "0"

      If Not supValidaCampo(mskNrCGCAssistencial) Then Exit Sub

      If Not supValidaCGC(mskNrCGCAssistencial) Then
        MsgBox6("Número CNPJ não está correto.", MsgBoxStyle.Exclamation, Nothing)
        supVoltaCampo(mskNrCGCAssistencial)
      End If

    Catch ex As Exception

      supTrataErro(Err(), Nothing)

    End Try

  End Sub

  ''' <summary>
  ''' Same blank-to-"0" rule and CNPJ check for the associative contribution's CNPJ.
  ''' </summary>
  Public Shadows Sub mskNrCGCAssociativa_Leave()

    Try

      If mskNrCGCAssociativa.Text = "" Then mskNrCGCAssociativa.Text = "0"

      If Not supValidaCampo(mskNrCGCAssociativa) Then Exit Sub

      If Not supValidaCGC(mskNrCGCAssociativa) Then
        MsgBox6("Número CNPJ não está correto.", MsgBoxStyle.Exclamation, Nothing)
        supVoltaCampo(mskNrCGCAssociativa)
      End If

    Catch ex As Exception

      supTrataErro(Err(), Nothing)

    End Try

  End Sub

  ''' <summary>
  ''' Same blank-to-"0" rule and CNPJ check for the confederative contribution's CNPJ.
  ''' </summary>
  Public Shadows Sub mskNrCGCConfederativa_Leave()

    Try

      If mskNrCGCConfederativa.Text = "" Then mskNrCGCConfederativa.Text = "0"

      If Not supValidaCampo(mskNrCGCConfederativa) Then Exit Sub

      If Not supValidaCGC(mskNrCGCConfederativa) Then
        MsgBox6("Número CNPJ não está correto.", MsgBoxStyle.Exclamation, Nothing)
        supVoltaCampo(mskNrCGCConfederativa)
      End If

    Catch ex As Exception

      supTrataErro(Err(), Nothing)

    End Try

  End Sub

  ''' <summary>
  ''' Same blank-to-"0" rule and CNPJ check for the union contribution's CNPJ.
  ''' </summary>
  Public Shadows Sub mskNrCGCSindical_Leave()

    Try

      If mskNrCGCSindical.Text = "" Then mskNrCGCSindical.Text = "0"

      If Not supValidaCampo(mskNrCGCSindical) Then Exit Sub

      If Not supValidaCGC(mskNrCGCSindical) Then
        MsgBox6("Número CNPJ não está correto.", MsgBoxStyle.Exclamation, Nothing)
        supVoltaCampo(mskNrCGCSindical)
      End If

    Catch ex As Exception

      supTrataErro(Err(), Nothing)

    End Try

  End Sub

  ''' <summary>
  ''' Saves the year in three stages. First it checks each listed grouped company in its own
  ''' database, leaving the save on the first problem. Then, after authorization and supBeginTrans,
  ''' it rewrites InstalacaoRais and updates cdEmpresaApresenta in the old and new grouped
  ''' companies. Finally it deletes and reinserts EmpresaAgrupadaRais, RaisPercentual and
  ''' InstalacaoRaisAssociativa. Any failed write calls supRollback and SaidaGravacao.
  ''' </summary>
  Public Shadows Sub sbbButtonBar_Grava()
    ' --- cabeçalho de controle       
    Dim SnpEmpresa As DAORecordset
    Dim SnpInstalacao As DAORecordset

    ' Stops when supPermiteGravacao refuses the save, before anything is checked or written.
    If Not supPermiteGravacao(Me.Form, False, True) Then Exit Sub
    ' Switches to the first tab so that the required-field checks can put focus on cboMeses or
    ' cboPonto.
    TrocaTab(picPrincipal, 0)

    ' --- checagem dos campos ---

    If Not supCampoPreenchido(cboMeses) Then Exit Sub
    ' Month and tipo ponto must both be chosen. Their list indexes become DtMesDataBase and
    ' inTipoPonto in the insert below.
    If Not supCampoPreenchido(cboPonto) Then Exit Sub

    ' --- checagens de integridade ---    

    If Val(mskCdIndice.Text) > 0 Then
      ' A positive index code must exist in IndicadorEconomico. A code of 0 or blank means no
      ' index and clears the description instead.
      mskCdIndice.Description = BuscaDescricao("IndicadorEconomico", Val(mskCdIndice.Text), "CdIndicador", "DsIndicador", "")
      If mskCdIndice.Description = "" Then
        Call supSMsgBox("Indicador econômico para Salário Mínimo não cadastrado.",
                        vbCritical + vbOKOnly)
        Call supVoltaCampo(mskCdIndice)
        Exit Sub
      End If
    Else
      mskCdIndice.Description = ""
    End If

    ' The checks below open other companies' databases and can be slow, so the hourglass stays on
    ' until a message or SaidaGravacao.
    Screen6.MousePointer = vbHourglass

    ' Goes through the grouped rows in order and stops at the first empty code, which is the
    ' trailing blank row. Rows after a blank one are not checked.
    For x = 1 To UBound6(glfTabelaCampo, 1)
      If glfTabelaCampo(x).campo1 = "" Then
        Exit For
      End If

      ' glfcdEmpresa selects the folder and the database name for this row.
      glfcdEmpresa = Val(glfTabelaCampo(x).campo1)
      glfErroAcesso = 0

      ' Err is cleared and errors are ignored from here until On Error GoTo TrataErro, so a failed
      ' ChDir or open does not stop the loop. Only the explicit tests below end the save.
      Err.Number = 0
      On Error Resume Next

      ChDir(glbPathDatabase & If(Right(glbPathDatabase, 1) = "\", "", "\") & Format6(glfcdEmpresa, "0000", 0, 0))
      glbItemSelect = TraduzBancoDadosINI(glfcdEmpresa, "")

      '----------------Início do macete--------------
      If glbPlataforma = tyPlataforma.Access Then

        ' The Access branch and the other branch run the same sequence: find the database in the
        ' catalog, open it through ODBC, read InstalacaoRais for the year in mskAnoBase, and
        ' reject the save if the row is null, has another year, or names a different grouping
        ' company.
        If supCreateRecordset("SELECT * 
                              FROM master.dbo.sysdatabases 
                             WHERE UPPER(name) = '" & UCase(glbItemSelect) & "'",
                          cmODBCNoPrompt, glbDatabase, glbDataBaseODBC,
                          tyRecOpenForwardOnly, glbPlataforma, SnpEmpresa) Then
          Screen6.MousePointer = vbDefault
          Exit Sub
        End If
        ' A company whose database is not in the catalog is not checked: the destination handle is
        ' closed and the loop moves to the next row.
        If SnpEmpresa.EOF Then
          SnpEmpresa.Close()
          glfDataBaseEmpresaDestino.Close()
        Else
          SnpEmpresa.Close()

          glfWorkSpaceEmpresa = DBEngine6.CreateWorkspace("", "", "", dbUseODBC)

          If Not supAbreBancoDadosODBC(RetornaConnStringParaBancoDados(CStr(glbItemSelect)),
                                 "ODBC", glfDataBaseEmpresadestinoODBC) Then
            Exit Sub
          End If
          glfDataBaseEmpresadestinoODBC.QueryTimeout = 0

          If supCreateRecordset("SELECT * 
                              FROM InstalacaoRais
                             WHERE dtAnoBase = " & mskAnoBase.Text,
                          cmODBCNoPrompt, glfDataBaseEmpresaDestino,
                          glfDataBaseEmpresadestinoODBC, tyRecOpenForwardOnly,
                          glbPlataforma, SnpInstalacao) Then
            Screen6.MousePointer = vbDefault
            Exit Sub
          End If

          ' A null year means the company has no installation row for this year. The message gives
          ' the code padded to four digits, and focus goes to the grouped grid.
          If IsNull(SnpInstalacao("DtAnoBase").Value) Then
            supSMsgBox("Falta Instalação RAIS na Empresa=" & CStr(Format6(glfcdEmpresa, "0000", 0, 0)),
                       vbExclamation + vbOKOnly)
            Screen6.MousePointer = vbDefault
            supVoltaCampo(tgrnrCampo)
            Exit Sub
          End If
          ' Guards against a returned row whose year differs from glfAnoBase.
          If SnpInstalacao("DtAnoBase").Value <> glfAnoBase Then
            supSMsgBox("Falta Instalação RAIS na Empresa=" & CStr(Format6(glfcdEmpresa, "0000", 0, 0)),
                       vbExclamation + vbOKOnly)
            Screen6.MousePointer = vbDefault
            supVoltaCampo(tgrnrCampo)
            Exit Sub
          End If
          ' Same grouping rule as in Abre_DataBaseEmpresaAgrupada: 0, or this company's own code,
          ' is accepted. Any other company's code stops the save.
          If SnpInstalacao("cdEmpresaApresenta").Value <> 0 And SnpInstalacao("cdEmpresaApresenta").Value <> glbCdEmpresa Then
            supSMsgBox("Empresa já está agrupada pela empresa " & LTrim(SnpInstalacao("cdEmpresaApresenta").Value) & ".",
                       vbExclamation + vbOKOnly)
            Screen6.MousePointer = vbDefault
            supVoltaCampo(tgrnrCampo)
            Exit Sub
          End If
          SnpInstalacao.Close()

          ' Here the ODBC handle is closed only for SQL Server; for every other platform the other
          ' handle is closed.
          If glbPlataforma = tyPlataforma.SQLServer Then
            glfDataBaseEmpresadestinoODBC.Close()
          Else
            glfDataBaseEmpresaDestino.Close()
          End If

        End If
        '----------------------- Fim do macete---------------------

      Else

        ' Same sequence of checks as the Access branch above.
        If supCreateRecordset("SELECT * 
                            FROM master.dbo.sysdatabases 
                           WHERE UPPER(name) = '" & UCase(glbItemSelect) & "'",
                          cmODBCNoPrompt, glbDatabase, glbDataBaseODBC,
                          tyRecOpenForwardOnly, glbPlataforma, SnpEmpresa) Then
          Screen6.MousePointer = vbDefault
          Exit Sub
        End If
        If SnpEmpresa.EOF Then
          SnpEmpresa.Close()
          glfDataBaseEmpresaDestino.Close()
        Else
          SnpEmpresa.Close()

          glfWorkSpaceEmpresa = DBEngine6.CreateWorkspace("", "", "", dbUseODBC)
          If Not supAbreBancoDadosODBC(RetornaConnStringParaBancoDados(CStr(glbItemSelect)),
                                   "ODBC", glfDataBaseEmpresadestinoODBC) Then
            Exit Sub
          End If
          glfDataBaseEmpresadestinoODBC.QueryTimeout = 0

          If supCreateRecordset("SELECT * 
                          FROM InstalacaoRais
                         WHERE dtAnoBase = " & mskAnoBase.Text,
                          cmODBCNoPrompt, glfDataBaseEmpresaDestino,
                          glfDataBaseEmpresadestinoODBC, tyRecOpenForwardOnly,
                          glbPlataforma, SnpInstalacao) Then
            Screen6.MousePointer = vbDefault
            Exit Sub
          End If

          If IsNull(SnpInstalacao("DtAnoBase").Value) Then
            supSMsgBox("Falta Instalação RAIS na Empresa=" & CStr(Format6(glfcdEmpresa, "0000", 0, 0)),
                       vbExclamation + vbOKOnly)
            Screen6.MousePointer = vbDefault
            supVoltaCampo(tgrnrCampo)
            Exit Sub
          End If
          If SnpInstalacao("DtAnoBase").Value <> glfAnoBase Then
            supSMsgBox("Falta Instalação RAIS na Empresa=" & CStr(Format6(glfcdEmpresa, "0000", 0, 0)),
                       vbExclamation + vbOKOnly)
            Screen6.MousePointer = vbDefault
            supVoltaCampo(tgrnrCampo)
            Exit Sub
          End If
          If SnpInstalacao("cdEmpresaApresenta").Value <> 0 And SnpInstalacao("cdEmpresaApresenta").Value <> glbCdEmpresa Then
            supSMsgBox("Empresa já está agrupada pela empresa " & LTrim(SnpInstalacao("cdEmpresaApresenta").Value) & ".",
                       vbExclamation + vbOKOnly)
            Screen6.MousePointer = vbDefault
            supVoltaCampo(tgrnrCampo)
            Exit Sub
          End If
          SnpInstalacao.Close()

          If glbPlataforma = tyPlataforma.SQLServer Then
            glfDataBaseEmpresadestinoODBC.Close()
          Else
            glfDataBaseEmpresaDestino.Close()
          End If

        End If
      End If
    Next x

    ' --- ano base tem que ter sempre empresa na tabela empresaagrupada

    On Error GoTo TrataErro

    ' --- lê campos ---
    If mskValorAssociativa.Text = "" Then mskValorAssociativa.Text = "0"
    ' Blank amounts become "0" so that supConverteNumeroFormatoAmericano has a number to convert
    ' for the insert.
    If mskValorSindical.Text = "" Then mskValorSindical.Text = "0"
    If mskValorAssistencial.Text = "" Then mskValorAssistencial.Text = "0"
    If mskValorConfederativa.Text = "" Then mskValorConfederativa.Text = "0"

    ' --- confirmação ---

    If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") Then Exit Sub
    ' The writes to the current company's database from here on sit between this call and
    ' supCommitTrans. Each failure calls supRollback followed by SaidaGravacao.
    supBeginTrans()

    ' --- apaga registro anterior (se existia) ---

    If glfRegistroExiste Then
      ' The old row is deleted only when MostraInstalacao found one, so a new year goes straight
      ' to the insert.
      If supCreateRecordset("DELETE FROM InstalacaoRais 
                            WHERE dtAnoBase = " & mskAnoBase.Text,
                            cmNomeDeTabela, glbDataBaseEmpresa,
                            glbDatabaseEmpresaODBC, tyRecOpenDynamic,
                            glbPlataforma) Then
        supRollback()
        Call SaidaGravacao()
        Exit Sub
      End If
    End If

    ' --- insere registro ---
    If supCreateRecordset(String.Format("INSERT INTO InstalacaoRais 
                        (
                           dtAnoBase, 
                           cdEmpresaApresenta, 
                           DtMesDataBase, 
                           inTipoPonto, 
                           nrProprietarios, 
                           inParticipaPat, 
                           inTipoInscricaoCGC, 
                           dtGeracao, 
                           dtRetificacao, 
                           inRecibo, 
                           cdIndice, 
                           inGeracaoOK, 
                           inControle, 
                           nrCGCAssociativa,
                           vlAssociativa, 
                           nrCGCSindical,
                           vlSindical, 
                           nrCGCAssistencial,
                           vlAssistencial, 
                           nrCGCConfederativa,
                           vlConfederativa, 
                           cdSindicatoAssociativa1,
                           cdSindicatoAssociativa2, 
                           cdSindicatoSindical,
                           cdSindicatoAssistencial, 
                           cdSindicatoConfederativa,
                           inTotalizaFilial, 
                           nrCNPJCentralizadora
                        )
                   VALUES
                        (
                           {0}
                           , {1}
                           , {2}
                           , {3}
                           , {4}
                           , {5}
                           , {6}
                           , {7}
                           , {8}
                           , ""{9}""
                           , {10}
                           , ""{11}""
                           , {12}
                           , {13}
                           , {14}
                           , {15}
                           , {16}
                           , {17}
                           , {18}
                           , {19}
                           , {20}
                           , {21}
                           , {22}
                           , {23}
                           , {24}
                           , {25}
                           , {26}
                           , {27}
                       )",
                        glfAnoBase,
                        If(glfCdEmpresaAgrupadora <= 0, 0, glfCdEmpresaAgrupadora),
                        cboMeses.ListIndex + 1,
                        If(glfAnoBase >= 2014, cboPonto.ListIndex, cboPonto.ListIndex + 1),
                        Val(msknrProprietarios.Text),
                        If(chkInParticipaPAT.Value = vbChecked, -1, 0),
                             0,
                             If(glfdtGeracao = "", "Null", "#" & Format6(glfdtGeracao, "mm/dd/yyyy", 0, 0) & "#"),
                             If(glfdtRetificacao = "", "Null", "#" & Format6(glfdtRetificacao, "mm/dd/yyyy", 0, 0) & "#"),
                             supDuplicaAspas(If(optEmpresa.Value Or optEmpresa.Value, "E", "R")),
                             Val(mskCdIndice.Text),
                             supDuplicaAspas(If(glfinGeracaoOK.Value = "", "S", glfinGeracaoOK.Value)),
                             glfControle, 'Determinado por script
                             Val(mskNrCGCAssociativa.Text),
                             supConverteNumeroFormatoAmericano(mskValorAssociativa.Text),
                             Val(mskNrCGCSindical.Text),
                             supConverteNumeroFormatoAmericano(mskValorSindical.Text),
                             Val(mskNrCGCAssistencial.Text),
                             supConverteNumeroFormatoAmericano(mskValorAssistencial.Text),
                             Val(mskNrCGCConfederativa.Text),
                             supConverteNumeroFormatoAmericano(mskValorConfederativa.Text),
                           0,
                           0,
                           0,
                           0,
                           0,
                           0,
                           Val(mskCNPJCentralizadora.Text)),
                        cmNomeDeTabela, glbDataBaseEmpresa,
                        glbDatabaseEmpresaODBC, tyRecOpenDynamic, glbPlataforma) Then

      ' The failed statement is the INSERT above. Its values are mapped like this. The month is
      ' ListIndex+1, so Janeiro at index 0 is stored as 1. Tipo ponto is stored as the index
      ' itself from 2014 on, because the list then starts with option 00, and as index+1 before
      ' 2014; "02" is index 2 in 2014 and index 1 in 2013, and both store 2. PAT becomes -1 or 0.
      ' inRecibo is "E" when optEmpresa is set and "R" otherwise. The six cdSindicato columns and
      ' inTotalizaFilial are written as 0.
      supRollback()
      Call SaidaGravacao()
      Exit Sub
    End If

    ' --- atualiza log ---
    supLogAtualizacao(sbbButtonBar.Menu,
                      If(glfRegistroExiste, "ALT", "INC") &
                      " INSTALACAORAIS-dtAnoBase:" & CStr(glfAnoBase))

    ' --- indicar no registro de instalação das empresas agrupadas o ano base---

    For x = 1 To UBound6(glfTabelaCampoSalvo, 1)
      ' Goes over the companies loaded before editing, up to the first blank code. In each one's
      ' database it sets CdEmpresaApresenta back to 0 for the year; the next loop then marks again
      ' the companies still listed.
      If glfTabelaCampoSalvo(x).campo1 = "" Then
        Exit For
      End If

      'excluo o cd empresa apresenta das empresas agrupadas

      glfcdEmpresa = Val(glfTabelaCampoSalvo(x).campo1)
      ' Errors are ignored here, and the Err tests that follow send any failed step to
      ' proximaxtabelacampo, which skips to the next company.
      On Error Resume Next
      If Err.Number <> 0 Then GoTo proximaxtabelacampo

      '----------------Início do macete--------------

      ChDir(glbPathDatabase & If(Right(glbPathDatabase, 1) = "\", "", "\") & Format6(glfcdEmpresa, "0000", 0, 0))
      ' A failed change of folder skips this company.
      If Err.Number <> 0 Then GoTo proximaxtabelacampo
      glbItemSelect = TraduzBancoDadosINI(glfcdEmpresa, "")

      If supCreateRecordset("SELECT * 
                         FROM master.dbo.sysdatabases 
                        WHERE UPPER(name) = '" & UCase(glbItemSelect) & "'",
                          cmODBCNoPrompt, glbDatabase, glbDataBaseODBC, tyRecOpenDynamic,
                          glbPlataforma, SnpEmpresa) Then
        Screen6.MousePointer = vbDefault
        Exit Sub
      End If
      ' When the database is not in the catalog, only the destination handle is closed here before
      ' the UPDATE below is attempted.
      If SnpEmpresa.EOF Then
        SnpEmpresa.Close()
        glfDataBaseEmpresaDestino.Close()
      Else
        SnpEmpresa.Close()
        glfWorkSpaceEmpresa = DBEngine6.CreateWorkspace("", "", "", dbUseODBC)
        If Not supAbreBancoDadosODBC(RetornaConnStringParaBancoDados(CStr(glbItemSelect)),
         "ODBC", glfDataBaseEmpresadestinoODBC) Then
          Exit Sub
        End If
        glfDataBaseEmpresadestinoODBC.QueryTimeout = 0
      End If
      '----------------------- Fim do macete----------------------


      If Err.Number <> 0 Then GoTo proximaxtabelacampo

      ' A failed update is not rolled back and the handle is left open; a successful one closes
      ' the handle for the platform.
      If supCreateRecordset("UPDATE InstalacaoRais 
                         SET CdEmpresaApresenta = 0
                       WHERE dtAnoBase          = " & mskAnoBase.Text,
                         cmODBCNoPrompt, glfDataBaseEmpresaDestino,
                         glfDataBaseEmpresadestinoODBC, tyRecOpenDynamic,
                         glbPlataforma) Then
      Else
        If Err.Number <> 0 Then GoTo proximaxtabelacampo

        If glbPlataforma <> tyPlataforma.Access Then
          glfDataBaseEmpresadestinoODBC.Close()
        Else
          glfDataBaseEmpresaDestino.Close()
        End If

      End If
proximaxtabelacampo:
    Next

    ' --- inserir cd Empresa Apresenta e nrInscricao (agrupadora) nas Empresas Agrupadas na instalacao---

    For x = 1 To UBound6(glfTabelaCampo, 1)
      ' Unlike the other loops, a blank row is skipped with GoTo rather than ending the loop, so
      ' later rows are still marked.
      If glfTabelaCampo(x).campo1 = "" Then
        GoTo próximoy
      End If

      glfcdEmpresa = Val(glfTabelaCampo(x).campo1)
      ' Any error at this point sends the loop to the next row through próximoy.
      If Err.Number <> 0 Then GoTo próximoy

      ChDir(glbPathDatabase & If(Right(glbPathDatabase, 1) = "\", "", "\") & Format6(glfcdEmpresa, "0000", 0, 0))
      glbItemSelect = TraduzBancoDadosINI(glfcdEmpresa, "")

      If Err.Number <> 0 Then GoTo próximoy

      If supCreateRecordset("SELECT * 
                         FROM master.dbo.sysdatabases
                        WHERE UPPER(name) = '" & UCase(glbItemSelect) & "'",
                          cmODBCNoPrompt, glbDatabase, glbDataBaseODBC,
                          tyRecOpenForwardOnly, glbPlataforma, SnpEmpresa) Then
        Screen6.MousePointer = vbDefault
        Exit Sub
      Else
        ' A listed company whose database is not in the catalog ends the save here with a message,
        ' after the writes already made above.
        If SnpEmpresa.EOF Then
          SnpEmpresa.Close()
          glfDataBaseEmpresaDestino.Close()

          supSMsgBox("Base de Dados desta Empresa não foi encontrada.", vbExclamation + vbOKOnly)
          glfErroAcesso = True
          Screen6.MousePointer = vbDefault
          Exit Sub

        End If

        SnpEmpresa.Close()
        glfWorkSpaceEmpresa = DBEngine6.CreateWorkspace("", "", "", dbUseODBC)
        If Not supAbreBancoDadosODBC(RetornaConnStringParaBancoDados(CStr(glbItemSelect)),
         "ODBC", glfDataBaseEmpresadestinoODBC) Then
          Exit Sub
        End If
        glfDataBaseEmpresadestinoODBC.QueryTimeout = 0

      End If

      ' Marks the grouped company with this company's code for the year. A failed update rolls
      ' back the main transaction and clears the form.
      If supCreateRecordset(String.Format("UPDATE InstalacaoRais 
                         SET CdEmpresaApresenta = {0}
                       WHERE dtAnoBase = {1}",
                                  glbCdEmpresa, mskAnoBase.Text),
                         cmODBCNoPrompt, glfDataBaseEmpresaDestino,
                         glfDataBaseEmpresadestinoODBC, tyRecOpenDynamic,
                         glbPlataforma) Then
        supRollback()
        Call SaidaGravacao()
        Exit Sub
      Else
        If Err.Number <> 0 Then GoTo próximoy
        ' Reads the company's name and registration number into glfTabelaCampo(x). This must
        ' happen before the EmpresaAgrupadaRais inserts below, which take NrInscricao from campo3.
        Call Armazena_Dados_Empresa()
        If Err.Number <> 0 Then GoTo próximoy

        ' Only the ODBC handle is closed here, and only when the platform is not Access.
        If glbPlataforma <> tyPlataforma.Access Then
          glfDataBaseEmpresadestinoODBC.Close()
        End If

      End If
próximoy:
    Next x
    ' Turns off error trapping for the rest of the procedure, so a runtime error from here on goes
    ' to the caller instead of TrataErro.
    On Error GoTo 0

    ' --- apaga registro anterior LISTADE EMPRESAS
    If supCreateRecordset(
        "DELETE FROM EmpresaAgrupadaRais
                        WHERE dtAnoBase = " & mskAnoBase.Text,
        cmNomeDeTabela, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
        tyRecOpenDynamic, glbPlataforma) Then
      ' Runs when the delete of the year's EmpresaAgrupadaRais rows fails. When the delete
      ' succeeds, the list is inserted again in full from the grid.
      supRollback()
      Call SaidaGravacao()
      Exit Sub
    End If

    ' Inserts one row per code up to the first blank. For example, grid rows 12, 15 and a blank
    ' row give (year, 12, nr) and (year, 15, nr), with each nr taken from campo3 via Val.
    For x = 1 To UBound6(glfTabelaCampo, 1)
      If glfTabelaCampo(x).campo1 = "" Then
        Exit For
      End If

      ' Values are placed straight into the SQL text, and Val turns the text fields into numbers.
      If supCreateRecordset(String.Format("INSERT INTO EmpresaAgrupadaRais
                            (
                               dtAnoBase, 
                               CdEmpresa, 
                               NrInscricao
                            )  
                       VALUES  
                            (  
                               {0},
                               {1},
                               {2}
                            )",
                            glfAnoBase, Val(glfTabelaCampo(x).campo1), Val(glfTabelaCampo(x).campo3)),
                            cmNomeDeTabela, glbDataBaseEmpresa,
                            glbDatabaseEmpresaODBC, tyRecOpenDynamic,
                            glbPlataforma) Then
        supRollback()
        Call SaidaGravacao()
        Exit Sub
      End If
    Next x

    ' --- apaga registro anterior (se existia)
    If supCreateRecordset(
        "DELETE FROM RaisPercentual
                        WHERE dtAnoBase = " & mskAnoBase.Text,
        cmNomeDeTabela, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
        tyRecOpenDynamic, glbPlataforma) Then
      ' Runs when the delete of the year's RaisPercentual rows fails; otherwise the percentages
      ' are written again from the grid.
      supRollback()
      Call SaidaGravacao()
      Exit Sub
    End If

    ' One row per branch, stopping at the first blank branch code.
    For x = 1 To UBound6(glfTabelaPercentual, 1)

      If glfTabelaPercentual(x).campo1 = "" Then
        Exit For
      End If

      ' Each If(Val(...) = 0, 0, Val(...)) writes 0 for a blank or zero percentage, so "" and
      ' "000" both store 0.
      If supCreateRecordset(String.Format("INSERT INTO RaisPercentual 
                            (
                               dtAnoBase, 
                               CdFilial, 
                               PcServicoProprio, 
                               PcAdmistracaoCozinha, 
                               PcRefeicaoConvenio, 
                               PcRefeicaoTransportada, 
                               PcCestaAlimento, 
                               PcAlimentacaoConvenio
                            ) 
                       VALUES 
                            (
                               {0},
                               {1},
                               {2}, 
                               {3}, 
                               {4}, 
                               {5}, 
                               {6}, 
                               {7}
                            )",
                            glfAnoBase, Val(glfTabelaPercentual(x).campo1),
                            If(Val(glfTabelaPercentual(x).campo3) = 0, 0, Val(glfTabelaPercentual(x).campo3)),
                            If(Val(glfTabelaPercentual(x).campo4) = 0, 0, Val(glfTabelaPercentual(x).campo4)),
                            If(Val(glfTabelaPercentual(x).campo5) = 0, 0, Val(glfTabelaPercentual(x).campo5)),
                            If(Val(glfTabelaPercentual(x).campo6) = 0, 0, Val(glfTabelaPercentual(x).campo6)),
                            If(Val(glfTabelaPercentual(x).campo7) = 0, 0, Val(glfTabelaPercentual(x).campo7)),
                            If(Val(glfTabelaPercentual(x).campo8) = 0, 0, Val(glfTabelaPercentual(x).campo8))),
                            cmNomeDeTabela, glbDataBaseEmpresa,
                            glbDatabaseEmpresaODBC, tyRecOpenDynamic,
                            glbPlataforma) Then
        supRollback()
        Call SaidaGravacao()
        Exit Sub
      End If
    Next x

    ' InstalacaoRaisAssociativa is deleted in full, with no year filter, because this table has no
    ' year column in the insert below. The grid is its only source.
    If supCreateRecordset("DELETE FROM InstalacaoRaisAssociativa ",
                          cmNomeDeTabela, glbDataBaseEmpresa,
                          glbDatabaseEmpresaODBC, tyRecOpenDynamic,
                          glbPlataforma) Then
      supRollback()
      Call SaidaGravacao()
      Exit Sub
    End If


    ' One row per branch, stopping at the first blank branch code.
    For x = 1 To UBound6(glfAssociativa, 1)

      If glfAssociativa(x).campo1 = "" Then
        Exit For
      End If

      ' Only the code fields campo3, 5, 7, 9 and 11 are stored. The "code-description" texts are
      ' rebuilt from Sindicato when MostraInstalacao loads.
      If supCreateRecordset(String.Format("INSERT INTO InstalacaoRaisAssociativa 
                            (
                               CdFilial, 
                               cdSindicatoAssociativa1, 
                               cdSindicatoAssociativa2, 
                               cdSindicatoSindical, 
                               cdSindicatoAssistencial, 
                               cdSindicatoConfederativa
                            ) 
                       VALUES 
                            (
                               {0},
                               {1}, 
                               {2}, 
                               {3}, 
                               {4}, 
                               {5}
                            )",
                                          Val(glfAssociativa(x).campo1),
                              If(Val(glfAssociativa(x).campo3) = 0, 0,
                                 Val(glfAssociativa(x).campo3)),
                              If(Val(glfAssociativa(x).campo5) = 0, 0,
                                 Val(glfAssociativa(x).campo5)),
                            If(Val(glfAssociativa(x).campo7) = 0, 0,
                               Val(glfAssociativa(x).campo7)),
                            If(Val(glfAssociativa(x).campo9) = 0, 0,
                               Val(glfAssociativa(x).campo9)),
                            If(Val(glfAssociativa(x).campo11) = 0, 0,
                               Val(glfAssociativa(x).campo11))),
                            cmNomeDeTabela, glbDataBaseEmpresa,
                            glbDatabaseEmpresaODBC, tyRecOpenDynamic,
                            glbPlataforma) Then
        supRollback()
        Call SaidaGravacao()
        Exit Sub
      End If
    Next x

    ' --- fim ---
    supCommitTrans()
    ' After the commit, the form is cleared and Grava is disabled, so the next save needs the year
    ' chosen again.
    Call SaidaGravacao()

    Exit Sub

    ' --- erro inesperado ---                                                   
TrataErro:
    ' supVerificaErro chooses the recovery: cmResume runs the failing statement again, and
    ' cmResumeNext clears the form. Any other result ends the Sub without a rollback call here.
    Screen6.MousePointer = vbDefault
    Select Case supVerificaErro(Err())
      Case cmResume
        Resume
      Case cmResumeNext
        supLimpaForm(Me.Form)
    End Select

  End Sub

  ''' <summary>
  ''' Shared exit for a successful save and a rolled-back one. It disables Grava and clears the
  ''' form. Grava is enabled again when MostraInstalacao runs for a year.
  ''' </summary>
  Private Sub SaidaGravacao()

    sbbButtonBar.Buttons.Item("Grava").Enabled = False
    supLimpaForm(Me.Form)
    Screen6.MousePointer = vbDefault

  End Sub

  ''' <summary>
  ''' Resets the form to an empty state for glfAnoBase: it unlocks the year mask, puts focus there,
  ''' and disables Grava until a year is confirmed in mskAnoBase_Leave.
  ''' </summary>
  Public Shadows Sub sbbButtonBar_Limpa()

    Try

      Call Inicializacao_de_Campos()

      mskAnoBase.Text = glfAnoBase

      TrocaTab(picPrincipal, 0)
      sbbButtonBar.Buttons.Item("Grava").Enabled = False
      mskAnoBase.Enabled = True
      supVoltaCampo(mskAnoBase)
      Call Inicializacao_de_Campos()

    Catch ex As Exception
      supTrataErro(Err(), Nothing)
    End Try

  End Sub

  ''' <summary>
  ''' Runs AltEmpresaAgrupadaRaisAcerto each time it is called, but picks the default year only on
  ''' the first call after Form_Load.
  ''' </summary>
  Private Sub CriaIndiceAgrupada()

    Dim SnpInstalacaoRais As DAORecordset

    Call AltEmpresaAgrupadaRaisAcerto()

    If glfPrimeiraVez = True Then

      glfPrimeiraVez = False

      DoEvents6()

      If supCreateRecordset("SELECT TOP 1 * 
                            FROM InstalacaoRAIS 
                        ORDER BY dtAnoBase DESC",
                            cmNomeDeTabela, glbDataBaseEmpresa,
                            glbDatabaseEmpresaODBC, tyRecOpenStatic, glbPlataforma,
                            SnpInstalacaoRais) Then
        ' When the query fails or the table is empty, the default year is the year of glbDtRef.
        glfAnoBase = Format6(glbDtRef, "yyyy", 0, 0)
      Else

        If SnpInstalacaoRais.EOF Then
          glfAnoBase = Format6(glbDtRef, "yyyy", 0, 0)
        Else

          SnpInstalacaoRais.MoveLast(0)
          SnpInstalacaoRais.MoveFirst()

          ' The latest stored year is used unless it is later than glbDtRef's year. For example,
          ' with glbDtRef in 2020, a latest year of 2019 gives 2019 and a latest year of 2021
          ' gives 2020.
          If Not (SnpInstalacaoRais("DtAnoBase").Value > Year(CDate(glbDtRef))) Then
            glfAnoBase = SnpInstalacaoRais("DtAnoBase").Value
          Else
            glfAnoBase = Format6(glbDtRef, "yyyy", 0, 0)
          End If

        End If
        SnpInstalacaoRais.Close()
      End If

      ' Clears the fields and writes the chosen year into mskAnoBase, which MostraInstalacao then
      ' reads.
      Call Inicializacao_de_Campos()

    End If
  End Sub

  ''' <summary>
  ''' Removes the current row of the grouped-companies grid by moving each later row up one slot and
  ''' shrinking the array. An emptied array gets a fresh blank row. Only campo1 to campo3 are moved.
  ''' </summary>
  Private Sub excluilinha()

    If tgrnrCampo.RowIndex > 0 Then

      For x = tgrnrCampo.RowIndex + 1 To tgrnrCampo.Rows

        glfTabelaCampo(x - 1).campo1 = glfTabelaCampo(x).campo1
        glfTabelaCampo(x - 1).campo2 = glfTabelaCampo(x).campo2
        glfTabelaCampo(x - 1).campo3 = glfTabelaCampo(x).campo3

      Next x
      ReDim Preserve glfTabelaCampo(UBound6(glfTabelaCampo, 1) - 1)

      If UBound6(glfTabelaCampo, 1) = 0 Then

        IncluiNovaLinha()

      Else

        tgrnrCampo.Rows = UBound6(glfTabelaCampo, 1)
        tgrnrCampo.Refresh(0)

      End If

    End If
  End Sub

  ''' <summary>
  ''' Same row removal for the percentage array, moving all eight fields. Rows must equal the
  ''' array's upper bound for the copy to stay in range.
  ''' </summary>
  Private Sub excluilinhaPercentual()

    If tgrPercentual.RowIndex > 0 Then

      For x = tgrPercentual.RowIndex + 1 To tgrPercentual.Rows

        glfTabelaPercentual(x - 1).campo1 = glfTabelaPercentual(x).campo1
        glfTabelaPercentual(x - 1).campo2 = glfTabelaPercentual(x).campo2
        glfTabelaPercentual(x - 1).campo3 = glfTabelaPercentual(x).campo3
        glfTabelaPercentual(x - 1).campo4 = glfTabelaPercentual(x).campo4
        glfTabelaPercentual(x - 1).campo5 = glfTabelaPercentual(x).campo5
        glfTabelaPercentual(x - 1).campo6 = glfTabelaPercentual(x).campo6
        glfTabelaPercentual(x - 1).campo7 = glfTabelaPercentual(x).campo7
        glfTabelaPercentual(x - 1).campo8 = glfTabelaPercentual(x).campo8

      Next x
      ReDim Preserve glfTabelaPercentual(UBound6(glfTabelaPercentual, 1) - 1)

      If UBound6(glfTabelaPercentual, 1) = 0 Then

        IncluiNovaLinhaPercentual()

      Else

        tgrPercentual.Rows = UBound6(glfTabelaPercentual, 1)
        tgrPercentual.Refresh(0)
      End If

    End If
  End Sub

  ''' <summary>
  ''' Order matters here. The combos must be filled before MostraInstalacao sets their ListIndex,
  ''' and CriaIndiceAgrupada must pick glfAnoBase before MostraInstalacao reads the year from
  ''' mskAnoBase. Any exception is passed to supTrataErro.
  ''' </summary>
  Public Shadows Sub Form_Load()

    ' --- cabeçalho de controle
    Try

      Call ajustaPropriedadesPadrao(Me.Form)

      ' Lets CriaIndiceAgrupada run its year selection once.
      glfPrimeiraVez = True

      ' --- ajustes de tela (pode ter sido movida pelo programador) ---
      If supAmbienteDesktop() Then
        ' On the desktop the tab control is placed at a fixed top of 620.
        CObj(picPrincipal).Top = 620
      End If

      ReDim glfTabItens(5)
      glfTabItens(1) = "D&ados Gerais"
      glfTabItens(2) = "&Empresas Agrupadas"
      glfTabItens(3) = "&Percentuais"
      glfTabItens(4) = "&Sindicato Patronal"
      glfTabItens(5) = "S&indicato Empregado"

      panPagina1.Enabled = True
      panPagina2.Enabled = True
      panPagina3.Enabled = True
      panPagina4.Enabled = True
      panPagina5.Enabled = True

      Screen6.MousePointer = vbDefault

      TrocaTab(picPrincipal, 0)

      ' The twelve months are added in calendar order, so ListIndex+1 is the month number.
      cboMeses.AddItem("Janeiro", True)
      cboMeses.AddItem("Fevereiro", True)
      cboMeses.AddItem("Março", True)
      cboMeses.AddItem("Abril", True)
      cboMeses.AddItem("Maio", True)
      cboMeses.AddItem("Junho", True)
      cboMeses.AddItem("Julho", True)
      cboMeses.AddItem("Agosto", True)
      cboMeses.AddItem("Setembro", True)
      cboMeses.AddItem("Outubro", True)
      cboMeses.AddItem("Novembro", True)
      cboMeses.AddItem("Dezembro", True)
      cboMeses.ListIndex = 0

      If supAmbienteDesktop() Then
        CObj(cboMeses).Refresh()
      End If

      ' Option 00 is added only when the year before glbDtRef's year is 2014 or later, so for
      ' glbDtRef in 2014 the list starts at 01. mskAnoBase_Leave rebuilds this list for the year
      ' actually chosen.
      If Year(CDate(glbDtRef)) - 1 >= 2014 Then
        cboPonto.AddItem("00 - Somente para Empresas sem Vínculos (Rais Negativa).", True)
      End If

      cboPonto.AddItem("01 - Não adotou sistema de controle de ponto.", True)
      cboPonto.AddItem("02 - Adotou sistema manual.", True)
      cboPonto.AddItem("03 - Adotou sistema mecânico.", True)
      cboPonto.AddItem("04 - Adotou Sistema eletrônico SREP (Portaria 1.510/2009).", True)
      cboPonto.AddItem("05 - Adotou sistema não eletrônico alternativo (Portaria 373/2011).", True)
      cboPonto.AddItem("06 - Adotou sistema eletrônico alternativo (Portaria 373/2011).", True)
      cboPonto.ListIndex = 0

      If supAmbienteDesktop() Then
        CObj(cboPonto).Refresh()
      End If

      ' Without a valid glbDtRef a message is shown and Ctrl+F4 is sent to close the form.
      If IsDate6(glbDtRef) = False Then
        supSMsgBox("Falta Data da Folha!", vbCritical + vbOKOnly)
        SendKeys("^{F4}", False)
        Exit Sub
      End If

      ' The defaults for the generation fields are set before the record loads, which may replace
      ' them.
      glfRegistroExiste = True

      glfdtGeracao = ""
      glfdtRetificacao = ""
      glfinGeracaoOK.Value = "S"
      ' These help buttons make the lookup buttons appear on the code columns; the grids'
      ' ButtonClick handlers serve them.
      tgrnrCampo.Column(1).HelpButton = True
      tgrPercentual.Column(1).HelpButton = True
      TrgAssociativa.Column(1).HelpButton = True
      TrgAssociativa.Column(3).HelpButton = True
      TrgAssociativa.Column(4).HelpButton = True
      TrgAssociativa.Column(5).HelpButton = True
      TrgAssociativa.Column(6).HelpButton = True
      TrgAssociativa.Column(7).HelpButton = True

      Screen6.MousePointer = vbDefault
      CriaIndiceAgrupada()

      Call MostraInstalacao()

    Catch ex As Exception
      supTrataErro(Err(), Nothing)
    End Try

  End Sub

  ''' <summary>
  ''' Adds one blank grouped-company slot and syncs the grid's row count with the new upper bound.
  ''' </summary>
  Private Sub IncluiNovaLinha()

    ReDim Preserve glfTabelaCampo(UBound6(glfTabelaCampo, 1) + 1)
    tgrnrCampo.Rows = UBound6(glfTabelaCampo, 1)
    tgrnrCampo.Refresh(0)

  End Sub

  ''' <summary>
  ''' Adds one blank percentage slot and syncs the grid's row count.
  ''' </summary>
  Private Sub IncluiNovaLinhaPercentual()

    ReDim Preserve glfTabelaPercentual(UBound6(glfTabelaPercentual, 1) + 1)
    tgrPercentual.Rows = UBound6(glfTabelaPercentual, 1)
    tgrPercentual.Refresh(0)

  End Sub

  ''' <summary>
  ''' Clears the form and restores the year, leaves both combos unselected, and resets the three
  ''' arrays to slot 0 only, with zero grid rows. It also re-enables the grouped grid, which
  ''' MostraInstalacao may have disabled. Blank rows are added later by MostraInstalacao or on
  ''' entering a tab.
  ''' </summary>
  Private Sub Inicializacao_de_Campos()

    mskAnoBase.Enabled = True
    glfCdEmpresaAgrupadora = 0
    lblmsgAgrupada.Caption = ""

    Screen6.MousePointer = vbHourglass

    Call Limpa_Campos(Me.Form)

    mskAnoBase.Text = glfAnoBase

    cboMeses.ListIndex = -1
    cboPonto.ListIndex = -1

    ReDim glfTabelaCampo(0)
    ReDim glfTabelaCampoSalvo(0)
    tgrnrCampo.Enabled = True
    tgrnrCampo.Rows = 0
    tgrnrCampo.Refresh(0)

    tgrPercentual.Enabled = True
    ReDim glfTabelaPercentual(0)
    tgrPercentual.Rows = 0
    tgrPercentual.Refresh(0)

    TrgAssociativa.Enabled = True
    ReDim glfAssociativa(0)
    TrgAssociativa.Rows = 0
    TrgAssociativa.Refresh(0)

    Screen6.MousePointer = vbDefault

  End Sub

  ''' <summary>
  ''' Returns naEmpresa from RolEmpresas for the code, or "" when there is no such row. When the
  ''' query fails, the result is never assigned and comes back as Nothing, which VB compares as
  ''' equal to "".
  ''' </summary>
  Private Function LeituraEmpresas(ByVal PEmpresa As Short) As String

    ' --- lê estado (carga código por código) ---

    Dim SnpEmpresa As DAORecordset

    If Not supCreateRecordset("Select * From RolEmpresas where cdEmpresa =" & PEmpresa,
                       cmODBCNoPrompt, glbDatabase, glbDataBaseODBC,
                       tyRecOpenForwardOnly, glbPlataforma, SnpEmpresa) Then
      If Not SnpEmpresa.EOF Then
        LeituraEmpresas = SnpEmpresa("naEmpresa").Value
      Else
        LeituraEmpresas = ""
      End If
      SnpEmpresa.Close()
    End If

  End Function

  ''' <summary>
  ''' Loads the year in mskAnoBase. With no InstalacaoRais row, it only marks the record as new and
  ''' enables Grava. Otherwise it fills the masks, the combos, the grouped list (when this company
  ''' is not grouped by another) and the percentages. The union grid is reloaded in both cases.
  ''' </summary>
  Private Sub MostraInstalacao()

    Dim SnpInstalacao As DAORecordset
    Dim SnpEmpresaAgrupadaRais As DAORecordset
    Dim SnpRaisPercentual As DAORecordset
    Dim SnpInstalacaoRaisAssociativa As DAORecordset

    glfRegistroExiste = True

    If supCreateRecordset(String.Format("SELECT * 
                         FROM InstalacaoRais
                        WHERE dtAnoBase = {0}", mskAnoBase.Text),
                         0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                         tyRecOpenForwardOnly, glbPlataforma, SnpInstalacao) Then
      Screen6.MousePointer = vbDefault
      Exit Sub
    End If

    If SnpInstalacao.EOF Then

      glfRegistroExiste = False

      sbbButtonBar.Buttons.Item("Grava").Enabled = True

    Else
      sbbButtonBar.Buttons.Item("Grava").Enabled = True

      ' The control value is kept so that the save can write it back unchanged.
      glfControle = SnpInstalacao("InControle").Value

      ' DtMesDataBase is stored as 1 to 12, so subtracting 1 gives the combo index.
      cboMeses.ListIndex = SnpInstalacao("DtMesDataBase").Value - 1

      ' This reverses the tipo-ponto mapping used on save: from 2014 the stored code is the index,
      ' before 2014 it is index+1.
      If glfAnoBase >= 2014 Then
        cboPonto.ListIndex = SnpInstalacao("inTipoPonto").Value
      Else
        cboPonto.ListIndex = SnpInstalacao("inTipoPonto").Value - 1
      End If

      msknrProprietarios.Text = SnpInstalacao("nrProprietarios").Value

      mskCdIndice.Text = SnpInstalacao("CdIndice").Value

      ' A null value unchecks the box, and only a stored True (-1) checks it.
      chkInParticipaPAT.Value = If(IsNull(SnpInstalacao("inParticipaPat").Value), vbUnchecked,
                             If(SnpInstalacao("inParticipaPat").Value = True, vbChecked, vbUnchecked))

      chkInParticipaPAT_Click()

      If SnpInstalacao("inRecibo").Value = "E" Then
        optEmpresa.Value = True
      Else
        optResponsavel.Value = True
      End If

      ' The generation and rectification dates are loaded only for the year before glbDtRef's
      ' year. For other years, glfdtGeracao and glfdtRetificacao keep their current values, which
      ' are empty after Form_Load.
      glfAnoBase = SnpInstalacao("DtAnoBase").Value

      ' --- ajusta o ano base ---

      If SnpInstalacao("DtAnoBase").Value <> Year(CDate(glbDtRef)) - 1 Then
        glfAnoBase = SnpInstalacao("DtAnoBase").Value

      Else

        glfdtGeracao = If(IsNull(SnpInstalacao("dtGeracao").Value), "", SnpInstalacao("dtGeracao").Value)
        glfdtRetificacao = If(IsNull(SnpInstalacao("dtRetificacao").Value), "", SnpInstalacao("dtRetificacao").Value)
      End If

      glfinGeracaoOK.Value = SnpInstalacao("inGeracaoOK").Value
      mskCdIndice.Text = SnpInstalacao("CdIndice").Value
      ' The index description is looked up only for a positive code.
      If Val(mskCdIndice.Text) > 0 Then
        mskCdIndice.Description = BuscaDescricao("IndicadorEconomico", mskCdIndice.Text, "CdIndicador", "DsIndicador", "")
      End If

      mskNrCGCAssociativa.Text = SnpInstalacao("nrCGCAssociativa").Value
      mskNrCGCSindical.Text = SnpInstalacao("nrCGCSindical").Value
      mskNrCGCAssistencial.Text = SnpInstalacao("nrCGCAssistencial").Value
      mskNrCGCConfederativa.Text = SnpInstalacao("nrCGCConfederativa").Value
      mskValorAssociativa.Text = SnpInstalacao("vlAssociativa").Value
      mskValorSindical.Text = SnpInstalacao("vlSindical").Value
      mskValorAssistencial.Text = SnpInstalacao("vlAssistencial").Value
      mskValorConfederativa.Text = SnpInstalacao("vlConfederativa").Value
      mskCNPJCentralizadora.Text = SnpInstalacao("nrCNPJCentralizadora").Value

      ReDim glfTabelaCampo(0)
      ReDim glfTabelaCampoSalvo(0)
      glfCdEmpresaAgrupadora = 0

      ' When another company groups this one, its code is remembered and the grouped grid is
      ' locked. picPrincipal_Click then shows the blocking message on tab 1.
      If SnpInstalacao("cdEmpresaApresenta").Value > 0 And SnpInstalacao("cdEmpresaApresenta").Value <> glbCdEmpresa Then
        glfCdEmpresaAgrupadora = SnpInstalacao("cdEmpresaApresenta").Value
        tgrnrCampo.Enabled = False
      End If

      ' The grouped list is loaded only when cdEmpresaApresenta is 0. When it equals this
      ' company's own code, neither branch runs and the grouped grid stays empty.
      If SnpInstalacao("cdEmpresaApresenta").Value = 0 Then

        ' --- monta tabela de empresas agrupadas ---

        If supCreateRecordset(String.Format("SELECT * 
                             FROM EmpresaAgrupadaRais 
                            WHERE dtanobase = {0}", mskAnoBase.Text),
                              0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                              tyRecOpenForwardOnly, glbPlataforma, SnpEmpresaAgrupadaRais) Then
          Exit Sub
        End If
        If SnpEmpresaAgrupadaRais.EOF Then
        Else
          While Not SnpEmpresaAgrupadaRais.EOF

            ' Each stored company is appended to the grid array with its name, and its code is
            ' also copied into glfTabelaCampoSalvo for the save's ungrouping pass.
            ReDim Preserve glfTabelaCampo(UBound6(glfTabelaCampo, 1) + 1)
            glfTabelaCampo(UBound6(glfTabelaCampo, 1)).campo1 = SnpEmpresaAgrupadaRais("cdEmpresa").Value
            glfTabelaCampo(UBound6(glfTabelaCampo, 1)).campo2 = LeituraEmpresas(SnpEmpresaAgrupadaRais("cdEmpresa").Value)

            ReDim Preserve glfTabelaCampoSalvo(UBound6(glfTabelaCampoSalvo, 1) + 1)
            glfTabelaCampoSalvo(UBound6(glfTabelaCampoSalvo, 1)).campo1 = SnpEmpresaAgrupadaRais("cdEmpresa").Value

            ' The grid's Rows grows as each row is loaded, so Rows and the upper bound stay equal.
            tgrnrCampo.Rows = UBound6(glfTabelaCampo, 1)
            tgrnrCampo.RowIndex = UBound6(glfTabelaCampo, 1)

            SnpEmpresaAgrupadaRais.MoveNext()

          End While
          tgrnrCampo.Refresh(0)
          Call IncluiNovaLinha()

          supTGPosicionaUltimaLinha(tgrnrCampo)

        End If

        ' --- último registro vazio

        Call IncluiNovaLinha()

        SnpEmpresaAgrupadaRais.Close()

      End If

      ' The percentage array is reset and reloaded only when an installation row exists.
      ReDim glfTabelaPercentual(0)

      If supCreateRecordset(String.Format("SELECT * 
                         FROM RaisPercentual
                        WHERE dtAnoBase = {0}", mskAnoBase.Text),
                         0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tyRecOpenForwardOnly, glbPlataforma,
                         SnpRaisPercentual) Then
        Screen6.MousePointer = vbDefault
        Exit Sub
      End If
      If Not SnpRaisPercentual.EOF Then
        While Not SnpRaisPercentual.EOF

          ReDim Preserve glfTabelaPercentual(UBound6(glfTabelaPercentual, 1) + 1)
          glfTabelaPercentual(UBound6(glfTabelaPercentual, 1)).campo1 = SnpRaisPercentual("cdFilial").Value
          ' Branch 0 is shown as "Todas"; any other code gets its name from LeituraFilial.
          If Val(SnpRaisPercentual("cdFilial").Value) = 0 Then
            glfTabelaPercentual(UBound6(glfTabelaPercentual, 1)).campo2 = "Todas"
          Else
            glfTabelaPercentual(UBound6(glfTabelaPercentual, 1)).campo2 = LeituraFilial(CStr(SnpRaisPercentual("cdFilial").Value))
          End If

          ' Percentages are shown as three digits, so 5 becomes "005", while a null column stays
          ' "".
          glfTabelaPercentual(UBound6(glfTabelaPercentual, 1)).campo3 = If(IsNull(SnpRaisPercentual("PcServicoProprio").Value),
                                              "",
                                              Format6(SnpRaisPercentual("PcServicoProprio").Value, "000", 0, 0))
          glfTabelaPercentual(UBound6(glfTabelaPercentual, 1)).campo4 = If(IsNull(SnpRaisPercentual("PcAdmistracaoCozinha").Value),
                                              "",
                                              Format6(SnpRaisPercentual("PcAdmistracaoCozinha").Value, "000", 0, 0))
          glfTabelaPercentual(UBound6(glfTabelaPercentual, 1)).campo5 = If(IsNull(SnpRaisPercentual("PcRefeicaoConvenio").Value),
                                              "",
                                              Format6(SnpRaisPercentual("PcRefeicaoConvenio").Value, "000", 0, 0))
          glfTabelaPercentual(UBound6(glfTabelaPercentual, 1)).campo6 = If(IsNull(SnpRaisPercentual("PcRefeicaoTransportada").Value),
                                              "",
                                              Format6(SnpRaisPercentual("PcRefeicaoTransportada").Value, "000", 0, 0))
          glfTabelaPercentual(UBound6(glfTabelaPercentual, 1)).campo7 = If(IsNull(SnpRaisPercentual("PcCestaAlimento").Value),
                                              "",
                                              Format6(SnpRaisPercentual("PcCestaAlimento").Value, "000", 0, 0))
          glfTabelaPercentual(UBound6(glfTabelaPercentual, 1)).campo8 = If(IsNull(SnpRaisPercentual("PcAlimentacaoConvenio").Value),
                                              "",
                                              Format6(SnpRaisPercentual("PcAlimentacaoConvenio").Value, "000", 0, 0))

          tgrPercentual.Rows = UBound6(glfTabelaPercentual, 1)
          tgrPercentual.RowIndex = UBound6(glfTabelaPercentual, 1)

          SnpRaisPercentual.MoveNext()

        End While
        tgrPercentual.Refresh(0)

        IncluiNovaLinhaPercentual()

        supTGPosicionaUltimaLinha(tgrPercentual)

      Else

        IncluiNovaLinhaPercentual()
      End If

      SnpRaisPercentual.Close()

    End If

    ' --- grid Sindicato da Empresa

    ReDim glfAssociativa(0)

    ' The union rows are read without a year filter, matching the save, which deletes and rewrites
    ' the whole table.
    If supCreateRecordset("SELECT * 
                    FROM InstalacaoRaisAssociativa",
                             0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                             tyRecOpenForwardOnly, glbPlataforma,
                             SnpInstalacaoRaisAssociativa) Then
      Screen6.MousePointer = vbDefault
      Exit Sub
    End If

    If Not SnpInstalacaoRaisAssociativa.EOF Then
      While Not SnpInstalacaoRaisAssociativa.EOF

        ReDim Preserve glfAssociativa(UBound6(glfAssociativa, 1) + 1)

        glfAssociativa(UBound6(glfAssociativa, 1)).campo1 = SnpInstalacaoRaisAssociativa("cdFilial").Value
        If Val(SnpInstalacaoRaisAssociativa("cdFilial").Value) = 0 Then
          glfAssociativa(UBound6(glfAssociativa, 1)).campo2 = "Todas"
        Else
          glfAssociativa(UBound6(glfAssociativa, 1)).campo2 = LeituraFilial(CStr(SnpInstalacaoRaisAssociativa("cdFilial").Value))
        End If

        ' Each positive code is stored with a "code-description" text built from Sindicato. Code 0
        ' or blank leaves the text field empty.
        glfAssociativa(UBound6(glfAssociativa, 1)).campo3 = SnpInstalacaoRaisAssociativa("cdSindicatoAssociativa1").Value
        If Val(glfAssociativa(UBound6(glfAssociativa, 1)).campo3) > 0 Then
          glfAssociativa(UBound6(glfAssociativa, 1)).campo4 = Val(glfAssociativa(UBound6(glfAssociativa, 1)).campo3) &
                                                            "-" & BuscaDescricao("Sindicato",
                                                                                  Val(glfAssociativa(UBound6(glfAssociativa, 1)).campo3),
                                                                                  "cdSindicato",
                                                                                  "dsSindicato", "")
        End If

        glfAssociativa(UBound6(glfAssociativa, 1)).campo5 = SnpInstalacaoRaisAssociativa("cdSindicatoAssociativa2").Value

        If Val(glfAssociativa(UBound6(glfAssociativa, 1)).campo5) > 0 Then
          glfAssociativa(UBound6(glfAssociativa, 1)).campo6 = Val(glfAssociativa(UBound6(glfAssociativa, 1)).campo5) &
                                                           "-" & BuscaDescricao("Sindicato",
                                                                                 Val(glfAssociativa(UBound6(glfAssociativa, 1)).campo5),
                                                                                 "cdSindicato",
                                                                                 "dsSindicato", "")
        End If

        glfAssociativa(UBound6(glfAssociativa, 1)).campo7 = SnpInstalacaoRaisAssociativa("cdSindicatoSindical").Value
        If Val(glfAssociativa(UBound6(glfAssociativa, 1)).campo7) > 0 Then
          glfAssociativa(UBound6(glfAssociativa, 1)).campo8 = Val(glfAssociativa(UBound6(glfAssociativa, 1)).campo7) &
                                                           "-" & BuscaDescricao("Sindicato",
                                                                                 Val(glfAssociativa(UBound6(glfAssociativa, 1)).campo7),
                                                                                 "cdSindicato",
                                                                                 "dsSindicato", "")
        End If
        glfAssociativa(UBound6(glfAssociativa, 1)).campo9 = SnpInstalacaoRaisAssociativa("cdSindicatoAssistencial").Value
        If Val(glfAssociativa(UBound6(glfAssociativa, 1)).campo9) > 0 Then
          glfAssociativa(UBound6(glfAssociativa, 1)).campo10 = Val(glfAssociativa(UBound6(glfAssociativa, 1)).campo9) & "-" &
                                                            BuscaDescricao("Sindicato", Val(glfAssociativa(UBound6(glfAssociativa, 1)).campo9),
                                                                          "cdSindicato",
                                                                          "dsSindicato", "")
        End If
        glfAssociativa(UBound6(glfAssociativa, 1)).campo11 = SnpInstalacaoRaisAssociativa("cdSindicatoConfederativa").Value
        If Val(glfAssociativa(UBound6(glfAssociativa, 1)).campo11) > 0 Then
          glfAssociativa(UBound6(glfAssociativa, 1)).campo12 = Val(glfAssociativa(UBound6(glfAssociativa, 1)).campo11) & "-" &
                                                            BuscaDescricao("Sindicato", Val(glfAssociativa(UBound6(glfAssociativa, 1)).campo11),
                                                                           "cdSindicato",
                                                                            "dsSindicato", "")
        End If

        TrgAssociativa.Rows = UBound6(glfAssociativa, 1)
        TrgAssociativa.RowIndex = UBound6(glfAssociativa, 1)

        SnpInstalacaoRaisAssociativa.MoveNext()

      End While

      ' Appends the blank row for a new branch after the loaded ones.
      Call IncluiNovaLinhaAssociativa()

      TrgAssociativa.Refresh(0)
      supTGPosicionaUltimaLinha(TrgAssociativa)
    Else
      ' An empty table still gets one blank row so the grid can be edited.
      Call IncluiNovaLinhaAssociativa()

    End If

    SnpInstalacaoRaisAssociativa.Close()

    SnpInstalacao.Close()

  End Sub

  ''' <summary>
  ''' Fills in glfAnoBase when the year mask is empty or 0 on entry.
  ''' </summary>
  Public Shadows Sub mskAnoBase_Enter()

    Try

      If Val(mskAnoBase.Text) = 0 Then
        mskAnoBase.Text = glfAnoBase
      End If

    Catch ex As Exception

      supTrataErro(Err(), Nothing)

    End Try

  End Sub

  ''' <summary>
  ''' Confirms the typed year. It skips the work while focus moves to the button bar, and it needs
  ''' an InstalacaoRAIS row for the year. It closes the form when another company groups this one.
  ''' Otherwise it rebuilds the tipo-ponto list for that year, loads the record and locks the year
  ''' mask.
  ''' </summary>
  Public Shadows Sub mskAnoBase_Leave()
    Dim SnpInstalacaoRais As DAORecordset

    Try

      ' When the button bar takes focus, Limpa or Grava acts without a lookup being run for the
      ' year first.
      If Me.Form.ActiveControl6 Is sbbButtonBar Then Exit Sub
      If Not supValidaCampo(mskAnoBase) Then Exit Sub
      ' glfAnoBase is updated before the query, so the grouping check and MostraInstalacao both
      ' work with the new year.
      glfAnoBase = Val(mskAnoBase.Text)

      If supCreateRecordset(String.Format("SELECT TOP 1 * 
                              FROM InstalacaoRAIS 
                             WHERE dtAnoBase = {0}", glfAnoBase),
                              0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                              tyRecOpenForwardOnly, glbPlataforma, SnpInstalacaoRais) Then
        Exit Sub
      End If

      If SnpInstalacaoRais.EOF Then
        ' The year is not created here; the fields are reset and focus returns to the year mask.
        Call supSMsgBox("Instalação não encontrada. Se desejar instale pelo Especial 15.", vbExclamation + vbOKOnly)
        SnpInstalacaoRais.Close()
        Call Inicializacao_de_Campos()
        supSelecionaCampo(mskAnoBase)
        supVoltaCampo(mskAnoBase)
      Else
        SnpInstalacaoRais.MoveLast(0)
        SnpInstalacaoRais.MoveFirst()

        ' A record grouped by a different company blocks all editing: Grava is disabled, a message
        ' names the grouping company, and the form closes.
        If SnpInstalacaoRais("cdEmpresaApresenta").Value > 0 And SnpInstalacaoRais("cdEmpresaApresenta").Value <> glbCdEmpresa Then
          sbbButtonBar.Buttons.Item("Grava").Enabled = False
          Call supSMsgBox("Processo bloqueado porque a empresa está agrupada na " & SnpInstalacaoRais("cdEmpresaApresenta").Value & ". O processo é controlado e efetuado lá.",
                          vbExclamation + vbOKOnly)
          SnpInstalacaoRais.Close()
          supFechaForm()
          Exit Sub
        End If
        SnpInstalacaoRais.Close()

        ' The tipo-ponto list is rebuilt so that option 00 exists exactly when glfAnoBase is 2014
        ' or later, matching the index-to-code mapping in MostraInstalacao and the save.
        cboPonto.Clear()
        If glfAnoBase >= 2014 Then
          cboPonto.AddItem("00 - Somente para Empresas sem Vínculos (Rais Negativa).", True)
        End If
        cboPonto.AddItem("01 - Não adotou sistema de controle de ponto.", True)
        cboPonto.AddItem("02 - Adotou sistema manual.", True)
        cboPonto.AddItem("03 - Adotou sistema mecânico.", True)
        cboPonto.AddItem("04 - Adotou Sistema eletrônico SREP (Portaria 1.510/2009).", True)
        cboPonto.AddItem("05 - Adotou sistema não eletrônico alternativo (Portaria 373/2011).", True)
        cboPonto.AddItem("06 - Adotou sistema eletrônico alternativo (Portaria 373/2011).", True)
        cboPonto.ListIndex = 0

        If supAmbienteDesktop() Then
          CObj(cboPonto).Refresh()
        End If

        Call MostraInstalacao()

        ' The year stays locked until sbbButtonBar_Limpa or a save clears the form.
        mskAnoBase.Enabled = False
      End If

    Catch ex As Exception
      supTrataErro(Err(), Nothing)
    End Try

  End Sub

  ''' <summary>
  ''' Clears the description first, turns a blank code into "0", and looks up a positive code in
  ''' IndicadorEconomico. An empty description, which includes code 0, gives a message and clears
  ''' the mask.
  ''' </summary>
  Public Shadows Sub mskCdIndice_Leave()

    Try

      mskCdIndice.Description = ""

      If Not supValidaCampo(mskCdIndice) Then Exit Sub

      If mskCdIndice.Text = "" Then mskCdIndice.Text = "0"
      If Val(mskCdIndice.Text) > 0 Then
        mskCdIndice.Description = BuscaDescricao("IndicadorEconomico",
                                                  mskCdIndice.Text, "CdIndicador", "DsIndicador", "")
      End If

      If mskCdIndice.Description = "" Then

        Call supSMsgBox("Indicador econômico para Salário Mínimo não cadastrado!",
                        vbExclamation + vbOKOnly)
        mskCdIndice.Clear()
        supVoltaCampo(mskCdIndice)
      Else
        Exit Sub
      End If

    Catch ex As Exception

      supTrataErro(Err(), Nothing)

    End Try

  End Sub

  ''' <summary>
  ''' Normalizes the owner count to its numeric value, so "007" becomes "7".
  ''' </summary>
  Public Shadows Sub msknrProprietarios_Leave()

    Try

      If Not supValidaCampo(msknrProprietarios) Then Exit Sub
      msknrProprietarios.Text = Val(msknrProprietarios.Text)

    Catch ex As Exception
      supTrataErro(Err(), Nothing)
    End Try

  End Sub

  ''' <summary>
  ''' Runs on entering a tab. Tab 0 focuses cboMeses once a year is set. Tabs 1, 2 and 4 make sure
  ''' their grid has at least one row and put focus on the last row. Tab 3 focuses the centralizing
  ''' CNPJ when it is visible.
  ''' </summary>
  Public Shadows Sub picPrincipal_Click(ByRef PreviousTab As Short)

    Try

      Select Case picPrincipal.Tab

        Case 0
          If Val(mskAnoBase.Text) > 0 Then
            supVoltaCampo(cboMeses)
          End If

        Case 1
          If tgrnrCampo.Enabled = True Then
            lblmsgAgrupada.Caption = ""
            '-- para garantir que o grid tenha pelo menos uma linha em branco
            If UBound6(glfTabelaCampo, 1) = 0 Then
              Call IncluiNovaLinha()
            End If
            supTGPosicionaUltimaLinha(tgrnrCampo)
            supVoltaCampo(tgrnrCampo)
          Else
            ' A locked grouped grid shows which company groups this one.
            lblmsgAgrupada.Caption = "Processo RAIS bloqueado - empresa está agrupada na empresa=" & glfCdEmpresaAgrupadora
          End If

        Case 2
          '-- para garantir que o grid tenha pelo menos uma linha em branco
          If UBound6(glfTabelaPercentual, 1) = 0 Then
            Call IncluiNovaLinhaPercentual()
          End If
          supTGPosicionaUltimaLinha(tgrPercentual)
          supVoltaCampo(tgrPercentual)

        Case 3
          If mskCNPJCentralizadora.Visible Then supVoltaCampo(mskCNPJCentralizadora)

        Case 4
          '-- para garantir que o grid tenha pelo menos uma linha em branco
          If UBound6(glfAssociativa, 1) = 0 Then
            Call IncluiNovaLinhaAssociativa()
          End If
          supTGPosicionaUltimaLinha(TrgAssociativa)
          supVoltaCampo(TrgAssociativa)

      End Select

    Catch ex As Exception
      supTrataErro(Err(), Nothing)

    End Try


  End Sub

  ''' <summary>
  ''' Reads nrVersao from VersaoBanco in the destination database opened by the caller. It returns
  ''' -1 when the query fails or the value is null.
  ''' </summary>
  Private Function RetornaVersao() As Integer

    On Error Resume Next

    ' True converts to -1 as an Integer, so the starting result is -1.
    RetornaVersao = True

    Dim SnpAno As DAORecordset

    If supCreateRecordset("SELECT * FROM VersaoBanco",
                        cmODBCNoPrompt, glfDataBaseEmpresaDestino,
                        glfDataBaseEmpresadestinoODBC, tyRecOpenForwardOnly,
                        glbPlataforma, SnpAno) Then
      RetornaVersao = -1
      Exit Function
    End If

    If IsNull(SnpAno("nrVersao").Value) Then
      RetornaVersao = -1 'menor que empresa agrupada
      SnpAno.Close()
      Exit Function
    End If

    RetornaVersao = SnpAno("nrVersao").Value
    SnpAno.Close()

  End Function

  ' TGRID Verbas por Salário do Empregado
  Public Shadows Sub tgrnrCampo_CellChange()

    Try

      supTGCellChange(tgrnrCampo)

    Catch ex As Exception

      supTrataErro(Err(), Nothing)

    End Try

  End Sub

  ''' <summary>
  ''' Column 2 holds the company name, which is not typed in, so a click there sends the cursor back
  ''' to the code column.
  ''' </summary>
  Public Shadows Sub tgrnrCampo_Click()

    Try

      Select Case tgrnrCampo.ColumnIndex

        Case 2

          tgrnrCampo.ColumnIndex = 1

      End Select

      Select Case tgrnrCampo.ColumnIndex

        Case 2

          If glfTabelaCampo(tgrnrCampo.RowIndex).campo1 = "" Then
            tgrnrCampo.ColumnIndex = 1
          End If

      End Select


    Catch ex As Exception

      supTrataErro(Err(), Nothing)

    End Try

  End Sub

  ''' <summary>
  ''' Prepares the shared lookup globals with the title, table, columns, return field and the
  ''' current company's connection, then opens supConsultaTabela for RolEmpresas. Choosing this
  ''' company itself is refused.
  ''' </summary>
  Public Shadows Sub tgrnrCampo_ButtonClick()

    Try

      Screen6.MousePointer = vbHourglass

      glbTituloConsulta = "Rol de Empresas"
      glbNomeTabela = "RolEmpresas"
      glbCampo = "[cdEmpresa] [naEmpresa]"
      glbNomeColunas = "[Código] [Nome]"
      glbRetorno = "cdEmpresa"
      glbSQL = ""
      glbNomeDatabase = ""
      glbConnect = glbDatabaseEmpresaODBC.Connect

      Call supConsultaTabela("", Nothing)

      If glbItemSelect <> "" Then
        If glbItemSelect = glbCdEmpresa Then
          supSMsgBox("Empresa Agrupada deve ser diferente de Empresa Agrupadora.",
                     vbExclamation + vbOKOnly)
          tgrnrCampo.ColumnIndex = 1
          Screen6.MousePointer = vbDefault
          Exit Sub
        End If

        ' The chosen code and its name go straight into the current row of the array.
        glfTabelaCampo(tgrnrCampo.RowIndex).campo1 = glbItemSelect

        glfTabelaCampo(tgrnrCampo.RowIndex).campo2 = LeituraEmpresas(CShort(glbItemSelect))
      End If

      Screen6.MousePointer = vbDefault

      ' The grid takes the selection through supTGItemSelect, TAB moves on, and glbItemSelect is
      ' reset to Null6.
      If glbItemSelect <> "" Then
        supTGItemSelect(tgrnrCampo)
        SendKeys("{TAB}", False)
        glbItemSelect = VB6VariantMethods.Null6
      End If

    Catch ex As Exception

      supTrataErro(Err(), Nothing)

    End Try

  End Sub

  ''' <summary>
  ''' Supplies each cell from glfTabelaCampo: column 1 the code, column 2 the name. A current
  ''' RowIndex of 0 returns nothing.
  ''' </summary>
  Public Shadows Sub tgrnrCampo_Fetch(ByRef Row As Integer, ByRef Col As Short,
                                      ByRef Value As String) Handles tgrnrCampo.Fetch

    Try

      If tgrnrCampo.RowIndex = 0 Then Exit Sub

      Select Case Col

        Case 1
          Value = glfTabelaCampo(Row).campo1

        Case 2
          Value = glfTabelaCampo(Row).campo2

      End Select

    Catch ex As Exception

      supTrataErro(Err(), Nothing)

    End Try

  End Sub

  Public Shadows Sub tgrnrCampo_Enter()

    Try

      ' supTGGotFocus handles the grid's focus-in behaviour.
      supTGGotFocus(tgrnrCampo)

    Catch ex As Exception

      supTrataErro(Err(), Nothing)

    End Try

  End Sub

  ''' <summary>
  ''' The Row argument is not used; a new blank slot is always added at the end.
  ''' </summary>
  Public Shadows Sub tgrnrCampo_RowInsert(ByVal Row As Integer)

    Try

      Call IncluiNovaLinha()

    Catch ex As Exception

      supTrataErro(Err(), Nothing)

    End Try

  End Sub

  Public Shadows Sub tgrnrCampo_RowDelete(ByVal Row As Integer)

    Try


    ' The deleted row is the grid's current RowIndex, not the Row argument.
    Call excluilinha()

    Catch ex As Exception

      supTrataErro(Err(), Nothing)

    End Try

  End Sub

  ''' <summary>
  ''' Checks a typed company code in column 1 before storing it. The code must be nonzero, not
  ''' already in another row, not this company, present in RolEmpresas, and accepted by AbreEmpresa
  ''' in its own database. Each refusal sets Cancel and sends HOME so the text can be retyped.
  ''' </summary>
  Public Shadows Sub tgrnrCampo_CellValidate(ByRef Row As Integer,
                                             ByRef Col As Short,
                                             ByRef Value As String,
                                             ByRef Cancel As Boolean) Handles tgrnrCampo.CellValidate

    Try

      If Not supValidaCampo(tgrnrCampo) Then Exit Sub

      Select Case Col

        Case 1

          'Inclusão de Empresas na Agrupamento
          If Value <> "" Then

            If Val(Value) = 0 Then
              SendKeys("{HOME}", False)
              Cancel = True
              Exit Sub
            End If
            ' The duplicate test skips the row being edited. For example, typing 15 in row 2 when
            ' row 1 already has 15 is refused.
            For x = 1 To UBound6(glfTabelaCampo, 1)
              If (Val(glfTabelaCampo(x).campo1) = Val(Value)) And (x <> Row) Then
                supSMsgBox("Empresa já informada!", vbExclamation + vbOKOnly)
                SendKeys("{HOME}", False)
                Cancel = True

                Exit Sub
              End If
            Next x

            If Val(Value) = glbCdEmpresa Then
              supSMsgBox("Empresa Agrupada deve ser diferente da Empresa Agrupadora!", vbExclamation + vbOKOnly)
              SendKeys("{HOME}", False)
              Cancel = True
              Exit Sub
            End If

            glfTabelaCampo(Row).campo2 = LeituraEmpresas(Val(Value))

            If glfTabelaCampo(Row).campo2 = "" Then
              supSMsgBox("Empresa não cadastrada!", vbExclamation + vbOKOnly)
              SendKeys("{HOME}", False)
              Cancel = True
              Exit Sub
            End If
          End If

          ' The full check on the company's own database runs only for a non-empty code, after the
          ' cheaper checks above have passed.
          If Value <> "" Then
            glfcdEmpresa = Val(Value)
            Call AbreEmpresa()
            If glfErroAcesso Then
              SendKeys("{HOME}", False)
              Cancel = True
              Exit Sub
            End If
          End If

          ' The code is stored only after all checks pass; an empty value also clears the name.
          glfTabelaCampo(Row).campo1 = Value
          If glfTabelaCampo(Row).campo1 = "" Then
            glfTabelaCampo(Row).campo2 = ""
          End If
          tgrnrCampo.Refresh(0)

      End Select

    Catch ex As Exception

      supTrataErro(Err(), Nothing)

    End Try

  End Sub

  ''' <summary>
  ''' Column 2 shows the branch name, so a click there goes back to column 1. The percentage columns
  ''' that follow need a branch code first.
  ''' </summary>
  Public Shadows Sub tgrPercentual_Click()

    Try

      Select Case tgrPercentual.ColumnIndex

        Case 2

          tgrPercentual.ColumnIndex = 1

      End Select

      Select Case tgrPercentual.ColumnIndex

        Case 2, 3, 4, 5, 6, 7

          If glfTabelaPercentual(tgrPercentual.RowIndex).campo1 = "" Then
            tgrPercentual.ColumnIndex = 1
          End If

      End Select

    Catch ex As Exception

      supTrataErro(Err(), Nothing)

    End Try

  End Sub

  ''' <summary>
  ''' Opens the Filial lookup on the current company's connection and writes the chosen branch code
  ''' and name into the current row. Duplicate branches are checked in CellValidate, not here.
  ''' </summary>
  Public Shadows Sub tgrPercentual_ButtonClick()

    Try

      Screen6.MousePointer = vbHourglass

      glbTituloConsulta = "Filial"
      glbNomeTabela = "Filial"
      glbCampo = "[cdFilial] [nmFilial]"
      glbNomeColunas = "[Código] [Nome]"
      glbRetorno = "cdFilial"
      glbSQL = ""
      glbNomeDatabase = ""
      glbConnect = glbDatabaseEmpresaODBC.Connect

      Call supConsultaTabela("", Nothing)

      If glbItemSelect <> "" Then
        glfTabelaPercentual(tgrPercentual.RowIndex).campo1 = glbItemSelect
        glfTabelaPercentual(tgrPercentual.RowIndex).campo2 = LeituraFilial(glbItemSelect)
      End If

      Screen6.MousePointer = vbDefault

      If glbItemSelect <> "" Then
        tgrPercentual.Text = glbItemSelect

        SendKeys("{TAB}", False)
        glbItemSelect = VB6VariantMethods.Null6
      End If

    Catch ex As Exception

      supTrataErro(Err(), Nothing)

    End Try

  End Sub

  ''' <summary>
  ''' Maps grid columns 1 to 8 straight to campo1 to campo8 of the percentage row.
  ''' </summary>
  Public Shadows Sub tgrPercentual_Fetch(ByRef Row As Integer, ByRef Col As Short,
                                         ByRef Value As String) Handles tgrPercentual.Fetch

    Try

      Select Case Col

        Case 1

          Value = glfTabelaPercentual(Row).campo1

        Case 2

          Value = glfTabelaPercentual(Row).campo2

        Case 3

          Value = glfTabelaPercentual(Row).campo3

        Case 4

          Value = glfTabelaPercentual(Row).campo4

        Case 5

          Value = glfTabelaPercentual(Row).campo5

        Case 6

          Value = glfTabelaPercentual(Row).campo6

        Case 7

          Value = glfTabelaPercentual(Row).campo7

        Case 8

          Value = glfTabelaPercentual(Row).campo8

      End Select

    Catch ex As Exception

      supTrataErro(Err(), Nothing)

    End Try

  End Sub

  ''' <summary>
  ''' New rows are added at the end of the array, whatever Row says.
  ''' </summary>
  Public Shadows Sub tgrPercentual_RowInsert(ByVal Row As Integer)

    Try

      Call IncluiNovaLinhaPercentual()

    Catch ex As Exception

      supTrataErro(Err(), Nothing)

    End Try

  End Sub

  Public Shadows Sub tgrPercentual_RowDelete(ByVal Row As Integer)

    Try

      ' Removes the grid's current row through excluilinhaPercentual.
      Call excluilinhaPercentual()

    Catch ex As Exception

      supTrataErro(Err(), Nothing)

    End Try

  End Sub

  Public Shadows Sub tgrPercentual_Leave()

    Try

      ' The grid's own validation runs on leaving; its result is not used here.
      supValidaCampo(tgrPercentual)


    Catch ex As Exception

      supTrataErro(Err(), Nothing)

    End Try

  End Sub

  ''' <summary>
  ''' Column 1 takes a branch code. A code is normalized with the "0" format, so "007" becomes "7".
  ''' Branch 0 ("Todas") is accepted only while the array holds a single row. A positive code must
  ''' not appear in another row and must exist in Filial. Columns 3 to 8 take percentages.
  ''' </summary>
  Public Shadows Sub tgrPercentual_CellValidate(ByRef Row As Integer,
                                                ByRef Col As Short,
                                                ByRef Value As String,
                                                ByRef Cancel As Boolean) Handles tgrPercentual.CellValidate

    Try

      Select Case Col
        'filial
        Case 1

          If Value <> "" Then

            Value = Format6(Value, "0", 0, 0)

            glfTabelaPercentual(Row).campo1 = Value
            If Val(Value) = 0 Then
              ' --- inclusao de servico ---
              If UBound6(glfTabelaPercentual, 1) > 1 Then
                supSMsgBox("Filial já informada!", vbExclamation + vbOKOnly)
                Cancel = True
                Exit Sub
              Else
                glfTabelaPercentual(Row).campo1 = Value
                glfTabelaPercentual(Row).campo2 = "Todas"
              End If
            End If
            If Val(Value) > 0 Then
              For x = 1 To UBound6(glfTabelaPercentual, 1)
                If (Val(glfTabelaPercentual(x).campo1) = Val(Value)) And (x <> Row) Then
                  supSMsgBox("Filial já informada!", vbExclamation + vbOKOnly)
                  Cancel = True
                  Exit Sub
                End If
              Next x
            End If
            If Val(Value) > 0 Then
              glfTabelaPercentual(Row).campo2 = LeituraFilial(Val(Value))

              If glfTabelaPercentual(Row).campo2 = "" Then
                supSMsgBox("Filial não cadastrada!", vbExclamation + vbOKOnly)
                Cancel = True
                Exit Sub
              End If
            End If

            tgrPercentual.Refresh(0)
          Else
            ' An empty branch code becomes "000" with the name "Todas"; this path skips the
            ' single-row check used for a typed 0.
            tgrPercentual.ColumnIndex = 1
            Value = Format6(0, "000", 0, 0)
            glfTabelaPercentual(Row).campo1 = Value
            glfTabelaPercentual(Row).campo2 = "Todas"
            tgrPercentual.Refresh(tgrPercentual.RowIndex)
            tgrPercentual.Refresh(0)
          End If

          'Serviço Próprio
        Case 3
          ' Each percentage is stored as three digits ("7" becomes "007"), and a blank becomes
          ' "000". No range is checked here.
          tgrPercentual.ColumnIndex = 3
          If Value <> "" Then
            Value = Format6(Value, "000", 0, 0)
          Else
            Value = Format6(0, "000", 0, 0)
          End If
          glfTabelaPercentual(Row).campo3 = Value
          tgrPercentual.Refresh(tgrPercentual.RowIndex)
          tgrPercentual.Refresh(0)

          'Administração
        Case 4
          tgrPercentual.ColumnIndex = 4
          If Value <> "" Then
            Value = Format6(Value, "000", 0, 0)
          Else
            Value = Format6(0, "000", 0, 0)
          End If
          glfTabelaPercentual(Row).campo4 = Value
          tgrPercentual.Refresh(tgrPercentual.RowIndex)
          tgrPercentual.Refresh(0)

          'refeicao convenio
        Case 5
          tgrPercentual.ColumnIndex = 5
          If Value <> "" Then
            Value = Format6(Value, "000", 0, 0)
          Else
            Value = Format6(0, "000", 0, 0)
          End If
          glfTabelaPercentual(Row).campo5 = Value
          tgrPercentual.Refresh(tgrPercentual.RowIndex)
          tgrPercentual.Refresh(0)

          'refeicao transportada
        Case 6
          tgrPercentual.ColumnIndex = 6
          If Value <> "" Then
            Value = Format6(Value, "000", 0, 0)
          Else
            Value = Format6(0, "000", 0, 0)
          End If
          glfTabelaPercentual(Row).campo6 = Value
          tgrPercentual.Refresh(tgrPercentual.RowIndex)
          tgrPercentual.Refresh(0)

          'Cesta
        Case 7
          tgrPercentual.ColumnIndex = 7
          If Value <> "" Then
            Value = Format6(Value, "000", 0, 0)
          Else
            Value = Format6(0, "000", 0, 0)
          End If
          glfTabelaPercentual(Row).campo7 = Value
          tgrPercentual.Refresh(tgrPercentual.RowIndex)
          tgrPercentual.Refresh(0)

          'alimentação convenio
        Case 8
          tgrPercentual.ColumnIndex = 8
          If Value <> "" Then
            Value = Format6(Value, "000", 0, 0)
          Else
            Value = Format6(0, "000", 0, 0)
          End If
          glfTabelaPercentual(Row).campo8 = Value
          tgrPercentual.Refresh(tgrPercentual.RowIndex)
          tgrPercentual.Refresh(0)

      End Select

    Catch ex As Exception

      supTrataErro(Err(), Nothing)

    End Try

  End Sub

  ''' <summary>
  ''' Column 2 shows the branch name, so a click there goes back to column 1. The union columns need
  ''' a branch first.
  ''' </summary>
  Public Shadows Sub TrgAssociativa_Click()

    Try

      Select Case TrgAssociativa.ColumnIndex

        Case 2

          TrgAssociativa.ColumnIndex = 1

      End Select

      Select Case TrgAssociativa.ColumnIndex

        Case 2, 3, 4, 5, 6, 7

          If glfAssociativa(TrgAssociativa.RowIndex).campo1 = "" Then
            TrgAssociativa.ColumnIndex = 1
          End If

      End Select

    Catch ex As Exception

      supTrataErro(Err(), Nothing)

    End Try

  End Sub

  ''' <summary>
  ''' For column 1 it looks up a branch and refuses one already used in another row. For columns 3
  ''' to 7 it looks up a union through ConsultaTabela. The chosen code goes into the row's code
  ''' field and the matching "code-description" text into the field after it.
  ''' </summary>
  Public Shadows Sub TrgAssociativa_ButtonClick()

    Try

      Screen6.MousePointer = vbHourglass

      glbNomeDatabase = ""
      glbSQL = ""
      glbConnect = glbDatabaseEmpresaODBC.Connect

      Select Case TrgAssociativa.ColumnIndex

        Case 1

          glbTituloConsulta = "Filial"
          glbNomeTabela = "Filial"
          glbCampo = "[cdFilial] [nmFilial]"
          glbNomeColunas = "[Código] [Nome]"
          glbRetorno = "cdFilial"
          Call supConsultaTabela("", Nothing)

          If glbItemSelect <> "" Then
            For x = 1 To UBound6(glfAssociativa, 1)
              If Val(glfAssociativa(x).campo1) = Val(glbItemSelect) And x <> TrgAssociativa.RowIndex Then
                supSMsgBox("Filial já informada!", vbExclamation + vbOKOnly)
                Screen6.MousePointer = vbDefault
                Exit Sub
              End If
            Next x
          End If

        ' Grid columns 3 to 7 map to campo3, 5, 7, 9 and 11, with their texts in campo4, 6, 8, 10
        ' and 12.
        Case 3 To 7
          Call ConsultaTabela("Sindicato", "")

      End Select

      If glbItemSelect <> "" Then

        Select Case TrgAssociativa.ColumnIndex

          Case 1
            glfAssociativa(TrgAssociativa.RowIndex).campo1 = glbItemSelect
            glfAssociativa(TrgAssociativa.RowIndex).campo2 = LeituraFilial(glbItemSelect)

          Case 3
            glfAssociativa(TrgAssociativa.RowIndex).campo3 = glbItemSelect
            glfAssociativa(TrgAssociativa.RowIndex).campo4 = glbItemSelect & "-" &
                                                             BuscaDescricao("Sindicato", glbItemSelect,
                                                                            "cdSindicato",
                                                                            "dsSindicato", "")

          Case 4
            glfAssociativa(TrgAssociativa.RowIndex).campo5 = glbItemSelect
            glfAssociativa(TrgAssociativa.RowIndex).campo6 = glbItemSelect & "-" &
                                                             BuscaDescricao("Sindicato", glbItemSelect,
                                                                            "cdSindicato",
                                                                            "dsSindicato", "")
          Case 5
            'RETIREI A CONFERENCIA DE SINDICATOS REPETIDOS PEDIDO PELO CLIENTE
            glfAssociativa(TrgAssociativa.RowIndex).campo7 = glbItemSelect
            glfAssociativa(TrgAssociativa.RowIndex).campo8 = glbItemSelect & "-" &
                                                             BuscaDescricao("Sindicato", glbItemSelect,
                                                                            "cdSindicato",
                                                                            "dsSindicato", "")
          Case 6
            glfAssociativa(TrgAssociativa.RowIndex).campo9 = glbItemSelect
            glfAssociativa(TrgAssociativa.RowIndex).campo10 = glbItemSelect & "-" &
                                                              BuscaDescricao("Sindicato", glbItemSelect,
                                                                            "cdSindicato",
                                                                             "dsSindicato", "")

          Case 7
            glfAssociativa(TrgAssociativa.RowIndex).campo11 = glbItemSelect
            glfAssociativa(TrgAssociativa.RowIndex).campo12 = glbItemSelect & "-" &
                                                              BuscaDescricao("Sindicato", glbItemSelect,
                                                                             "cdSindicato",
                                                                              "dsSindicato", "")

        End Select

      End If

      Screen6.MousePointer = vbDefault

      ' The selected code is also put into the current cell, then TAB moves on and glbItemSelect
      ' is reset to Null6.
      If glbItemSelect <> "" Then
        TrgAssociativa.Text = glbItemSelect

        SendKeys("{TAB}", False)
        glbItemSelect = VB6VariantMethods.Null6
      End If

    Catch ex As Exception

      supTrataErro(Err(), Nothing)

    End Try

  End Sub

  ''' <summary>
  ''' On moving to a union column, the description field is replaced with the bare code, and the
  ''' cell text is set to that code before the row is redrawn.
  ''' </summary>
  Public Shadows Sub TrgAssociativa_ColumnChange()

    Try

      Select Case TrgAssociativa.ColumnIndex

        Case 3
          glfAssociativa(TrgAssociativa.RowIndex).campo3 = glfAssociativa(TrgAssociativa.RowIndex).campo3
          glfAssociativa(TrgAssociativa.RowIndex).campo4 = glfAssociativa(TrgAssociativa.RowIndex).campo3
          TrgAssociativa.Text = glfAssociativa(TrgAssociativa.RowIndex).campo3
          TrgAssociativa.Refresh(TrgAssociativa.RowIndex)

        Case 4
          glfAssociativa(TrgAssociativa.RowIndex).campo5 = glfAssociativa(TrgAssociativa.RowIndex).campo5
          glfAssociativa(TrgAssociativa.RowIndex).campo6 = glfAssociativa(TrgAssociativa.RowIndex).campo5
          TrgAssociativa.Text = glfAssociativa(TrgAssociativa.RowIndex).campo5
          TrgAssociativa.Refresh(TrgAssociativa.RowIndex)

        Case 5
          glfAssociativa(TrgAssociativa.RowIndex).campo7 = glfAssociativa(TrgAssociativa.RowIndex).campo7
          glfAssociativa(TrgAssociativa.RowIndex).campo8 = glfAssociativa(TrgAssociativa.RowIndex).campo7
          TrgAssociativa.Text = glfAssociativa(TrgAssociativa.RowIndex).campo7
          TrgAssociativa.Refresh(TrgAssociativa.RowIndex)

        Case 6
          glfAssociativa(TrgAssociativa.RowIndex).campo9 = glfAssociativa(TrgAssociativa.RowIndex).campo9
          glfAssociativa(TrgAssociativa.RowIndex).campo10 = glfAssociativa(TrgAssociativa.RowIndex).campo9
          TrgAssociativa.Text = glfAssociativa(TrgAssociativa.RowIndex).campo9
          TrgAssociativa.Refresh(TrgAssociativa.RowIndex)

        Case 7
          glfAssociativa(TrgAssociativa.RowIndex).campo11 = glfAssociativa(TrgAssociativa.RowIndex).campo11
          glfAssociativa(TrgAssociativa.RowIndex).campo12 = glfAssociativa(TrgAssociativa.RowIndex).campo11
          TrgAssociativa.Text = glfAssociativa(TrgAssociativa.RowIndex).campo11
          TrgAssociativa.Refresh(TrgAssociativa.RowIndex)

      End Select

    Catch ex As Exception

      supTrataErro(Err(), Nothing)

    End Try

  End Sub

  Public Shadows Sub TrgAssociativa_RowDelete(ByVal Row As Integer)

    Try

      ' Negative rows are ignored; otherwise the grid's current row is removed.
      If Row < 0 Then
        Exit Sub
      End If

      Call excluilinhaAssociativa()

    Catch ex As Exception

      supTrataErro(Err(), Nothing)

    End Try

  End Sub

  ''' <summary>
  ''' Column 1 shows the branch code and column 2 its name. Columns 3 to 7 show only the code
  ''' fields, so the "code-description" texts are never fetched into the grid.
  ''' </summary>
  Public Shadows Sub TrgAssociativa_Fetch(ByRef Row As Integer, ByRef Col As Short,
                                          ByRef Value As String) Handles TrgAssociativa.Fetch

    Try

      If Row < 0 Then
        Exit Sub
      End If

      Select Case Col

        Case 1

          Value = glfAssociativa(Row).campo1

        Case 2

          Value = glfAssociativa(Row).campo2

        Case 3

          Value = glfAssociativa(Row).campo3

        Case 4

          Value = glfAssociativa(Row).campo5

        Case 5

          Value = glfAssociativa(Row).campo7

        Case 6

          Value = glfAssociativa(Row).campo9

        Case 7

          Value = glfAssociativa(Row).campo11

      End Select

    Catch ex As Exception

      supTrataErro(Err(), Nothing)

    End Try

  End Sub

  Public Shadows Sub TrgAssociativa_RowInsert(ByVal Row As Integer)

    Try

      ' Negative rows are ignored; otherwise a blank slot is added at the end.
      If Row < 0 Then
        Exit Sub
      End If

      Call IncluiNovaLinhaAssociativa()

    Catch ex As Exception

      supTrataErro(Err(), Nothing)

    End Try

  End Sub

  Public Shadows Sub TrgAssociativa_Leave()

    Try

      ' The grid's own validation runs on leaving; its result is not used here.
      supValidaCampo(TrgAssociativa)

    Catch ex As Exception

      supTrataErro(Err(), Nothing)

    End Try

  End Sub

  ''' <summary>
  ''' For union columns (3 and up), the description is looked up first. A code that has no
  ''' description and is not "0" is refused with a message for that column, and columns 3 and 4
  ''' share one message. Column 1 then applies the branch rules, and columns 3 to 7 store the code
  ''' with its text.
  ''' </summary>
  Public Shadows Sub TrgAssociativa_CellValidate(ByRef Row As Integer,
                                                 ByRef Col As Short,
                                                 ByRef Value As String,
                                                 ByRef Cancel As Boolean) Handles TrgAssociativa.CellValidate

    Dim busca As String = ""

    Try

      If Row < 0 Then
        Exit Sub
      End If

      If Col >= 3 Then

        busca = BuscaDescricao("Sindicato", Value, "cdSindicato",
                               "dsSindicato", "")

        ' busca keeps the description, so the union cases below build "code-description" without a
        ' second lookup, except column 7, which looks it up again.
        If busca = "" And Value <> "0" Then

          If Col = 3 Or Col = 4 Then
            supSMsgBox("Associativa não cadastrada!", vbExclamation +
                       vbOKOnly)
          End If

          If Col = 5 Then
            supSMsgBox("Sindical não cadastrada!", vbExclamation +
                       vbOKOnly)
          End If

          If Col = 6 Then
            supSMsgBox("Assistencial não cadastrada!", vbExclamation +
                       vbOKOnly)
          End If

          If Col = 7 Then
            supSMsgBox("Confederativa não cadastrada!", vbExclamation +
                       vbOKOnly)
          End If

          Cancel = True
          Exit Sub

        End If

      End If

      Select Case Col

        Case 1

          'campos iguais
          If Not (glfAssociativa(Row).campo1 <> Value) Then Exit Sub

          'Inclusão de Percentuais

          If Value <> "" Then

            Value = Format6(Value, "0", 0, 0)

            glfAssociativa(Row).campo1 = Value

            If Val(Value) = 0 Then

              ' --- inclusao de servico ---

              If UBound6(glfAssociativa, 1) > 1 Then
                supSMsgBox("Filial já informada!", vbExclamation + vbOKOnly)

                glfAssociativa(Row).campo1 = ""
                Cancel = True
                Exit Sub
              Else
                glfAssociativa(Row).campo1 = Value
                glfAssociativa(Row).campo2 = "Todas"
              End If

            End If

            If Val(Value) > 0 Then

              'CONFERÊNCIA DE REREPETICAO PARA DETERMINAR QUE ENTRE AS LINHAS NÃO EXISTA A MESMA FILIAL E NEM A FILIAL 0 COM QUALQUER OUTRA FILIAL

              For x = 1 To UBound6(glfAssociativa, 1)
                If (Val(glfAssociativa(x).campo1) = Val(Value)) And (x <> Row) Then
                  supSMsgBox("Filial já informada!", vbExclamation + vbOKOnly)
                  glfAssociativa(Row).campo1 = ""
                  Cancel = True
                  Exit Sub
                End If
                If (Val(glfAssociativa(x).campo1) = 0 And Val(Value) > 0) Then
                  supSMsgBox("Filial 0-Todas cadastrada!", vbExclamation + vbOKOnly)
                  Cancel = True
                  Exit Sub
                End If
              Next x

            End If

            If Val(Value) > 0 Then

              glfAssociativa(Row).campo2 = LeituraFilial(Val(Value))

              If glfAssociativa(Row).campo2 = "" Then
                supSMsgBox("Filial não cadastrada!", vbExclamation + vbOKOnly)
                Cancel = True
                Exit Sub
              End If

            End If

          Else
            ' An empty branch code becomes "000", shown as "Todas".
            TrgAssociativa.ColumnIndex = 1
            Value = Format6(0, "000", 0, 0)
            glfAssociativa(Row).campo1 = Value
            glfAssociativa(Row).campo2 = "Todas"
          End If

        Case 3
          ' A positive union code is stored with its "code-description" text, for example "45" and
          ' "45-" followed by the description. Zero or blank clears both fields, and the save then
          ' writes 0.
          If Val(Value) > 0 Then
            glfAssociativa(Row).campo3 = Value
            glfAssociativa(Row).campo4 = Value & "-" & busca
          Else
            glfAssociativa(Row).campo3 = ""
            glfAssociativa(Row).campo4 = ""
          End If

        Case 4
          If Val(Value) > 0 Then
            glfAssociativa(Row).campo5 = Value
            glfAssociativa(Row).campo6 = Value & "-" & busca
          Else
            glfAssociativa(Row).campo5 = ""
            glfAssociativa(Row).campo6 = ""
          End If

        Case 5
          If Val(Value) > 0 Then
            glfAssociativa(Row).campo7 = Value
            glfAssociativa(Row).campo8 = Value & "-" & busca
          Else
            glfAssociativa(Row).campo7 = ""
            glfAssociativa(Row).campo8 = ""

          End If

        Case 6

          If Val(Value) > 0 Then
            glfAssociativa(Row).campo9 = Value
            glfAssociativa(Row).campo10 = Value & "-" & busca
          Else
            glfAssociativa(Row).campo9 = ""
            glfAssociativa(Row).campo10 = ""
          End If

        Case 7
          If Val(Value) > 0 Then
            glfAssociativa(Row).campo11 = Value
            glfAssociativa(Row).campo12 = Value & "-" & BuscaDescricao("Sindicato", Value, "cdSindicato",
                                                                       "dsSindicato", "")
          Else
            glfAssociativa(Row).campo11 = ""
            glfAssociativa(Row).campo12 = ""
          End If
      End Select

    Catch ex As Exception

      supTrataErro(Err(), Nothing)

    End Try

  End Sub

  ''' <summary>
  ''' Refuses a tab change while ValidaTab reports an invalid field on the current tab.
  ''' </summary>
  Public Shadows Sub picPrincipal_Changing(ByRef NextTab As Short,
                                           ByRef Cancel As Boolean)

    Try

      If Not ValidaTab(Me.Form, picPrincipal) Then
        Cancel = True
      End If

    Catch ex As Exception

      supTrataErro(Err(), Nothing)

    End Try


  End Sub
#End Region

End Class
