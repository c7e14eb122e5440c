' Adds a frame with a code field to a tab of the host form and stores that code in ES_FILIAL, one
' row per CD_FILIAL. Init must run before the other methods, because it stores the form, creates
' the controls that Ler, Gravar and LimparForm use, and makes sure the table exists. Ler loads the
' saved code into the field. Gravar deletes the row through Excluir when the field is blank or
' zero, and otherwise checks for an existing row to choose between INSERT and UPDATE. Every query
' is keyed by the "cdFilial" field of the parameter container.
Option Explicit On

Imports System.Windows.Forms
Imports GP.Dominio
Imports VBLibrary
Imports SUControls
Imports SULibrary
Partial Public Class clsTriggerESFilial
    Implements ITriggerTCE
    ''' <summary>
    ''' The host reads this value through HeightCamposTCE.
    ''' </summary>
    Const HEIGHT_CAMPOS_TCE As Short = 400

    '****************************************
    ' Filial ES
    '****************************************
    Private WithEvents picBanco As TabPage
    Private WithEvents fraInfoBanestes As VB6Frame
    Private WithEvents mskcdEmpresabanestes As SUMask
    Private WithEvents FORM_ME As VB6Form
    Private WithEvents frameform As VB6Frame
    ''' <summary>
    ''' Init takes this from the form's "ocxTab" control and uses its selected page as the parent of
    ''' the new frame.
    ''' </summary>
    Private WithEvents picTabs As SUTab

    Private Function ITriggerTCE_Critica(parParametros As clsContainer) As Boolean Implements ITriggerTCE.Critica
        Return True
    End Function

    Public Sub Evento(parParametros As clsContainer) Implements ITriggerTCE.Evento
    End Sub

    Public Function ValidarCampos() As Boolean Implements ITriggerTCE.ValidarCampos
        Return True
    End Function

    ''' <summary>
    ''' Returns True when AuditaBaseDados reports that the table already exists, or when both the
    ''' CREATE and the foreign-key ALTER succeed. Either failure jumps to Sair with the Boolean
    ''' still at its default of False.
    ''' </summary>
    Public Function CriaTabela_Filial_ES() As Boolean
        If Not AuditaBaseDados("GP", "ES_FILIAL", " ", " ", 0) Then
            glbSQL = " CREATE TABLE ES_FILIAL("
            glbSQL &= "     CD_FILIAL smallint NOT NULL,"
            glbSQL &= "     CD_EMPRESA_BANESTES int NOT NULL)"

            If Not supCreateRecordset(glbSQL,
                                   (128 + 512),
                                   glbDataBaseEmpresa,
                                   glbDatabaseEmpresaODBC,
                                   TipoRecordset.snpDynaset,
                                   glbPlataforma) Then GoTo Sair

            ' The foreign key is added after the table is created, so that a CD_FILIAL can only be
            ' stored if it exists in FILIAL.CDFILIAL.
            glbSQL = "ALTER TABLE ES_FILIAL" &
             " ADD CONSTRAINT [FK_FILIAL-ES_FILIAL] " &
             "      FOREIGN KEY (CD_FILIAL) REFERENCES FILIAL (CDFILIAL)"

            If Not supExecutaSQL(glbSQL, 512, glbDatabaseEmpresaODBC) Then
                GoTo Sair
            End If
        End If

        ' This line is reached both when the table already existed and after it has been created.
        CriaTabela_Filial_ES = True
Sair:
    End Function

    Private Sub Init(ByRef parForm As VB6Form) Implements ITriggerTCE.Init
        FORM_ME = parForm

        ' Setting Tab to 2 before reading SelectedTab makes picBanco the page at index 2, and the
        ' frame below is placed on that page.
        picTabs = parForm.Controls6("ocxTab")
        picTabs.Tab = 2
        picBanco = picTabs.SelectedTab()

        fraInfoBanestes = parForm.Controls6.Add("suComCtl.ocxFrame", "fraInfoBanestes", picBanco)
        With fraInfoBanestes
            .Visible = True
            .Enabled = True
            .Caption = "Informação Banco BANESTES"
            .Top = 1900
            .Left = 600
            .Width = 9450
            .Height = 1000
            .TabIndex = 31
        End With

        mskcdEmpresabanestes = parForm.Controls6.Add("suMask.ocxMask", "mskcdEmpresabanestes", fraInfoBanestes)
        With mskcdEmpresabanestes
            .Caption = "Código Empresa para BANESTES:"
            .Top = 360
            .Left = 180
            .Width = 4080
            .Height = 285
            .Alignment = 1
            .Visible = True
            .CausesValidation = True
            .TabIndex = 32
            .Text = ""
            ' The field accepts at most five characters.
            .MaxLength = 5

        End With

        ' This runs on every Init, but the audit check makes it do nothing once the table exists.
        CriaTabela_Filial_ES()
    End Sub

    Private Sub cboTipoFundo_KeyPress(ByRef KeyAscii As Short)
        ' Setting KeyAscii to 0 throws away the typed key.
        KeyAscii = 0
    End Sub

    Private Function ITriggerTCE_HeightCamposTCE() As Short Implements ITriggerTCE.HeightCamposTCE
        Return HEIGHT_CAMPOS_TCE
    End Function

    ''' <summary>
    ''' If the query fails, the mouse pointer is reset and the field keeps whatever it showed
    ''' before.
    ''' </summary>
    Private Sub ITriggerTCE_Ler(parParametros As clsContainer) Implements ITriggerTCE.Ler
        Dim rsDados As DAORecordset
        Dim SQL As String = ""

        'SQL ES_FILIAL
        SQL = "SELECT CD_EMPRESA_BANESTES " &
          " FROM ES_FILIAL"
        ' The key is added to the SQL text without quotes, to match the smallint column.
        SQL &= " WHERE CD_FILIAL = " & parParametros.FieldByName("cdFilial").Value

        If Not supCreateRecordset(SQL,
                         0,
                         glbDataBaseEmpresa,
                         glbDatabaseEmpresaODBC,
                        TipoRecordset.snpSnapshot,
                        glbPlataforma,
                        rsDados) Then
            VB6Methods.Screen6.MousePointer = 0
            Exit Sub
        End If

        ' The field is cleared only after the query succeeds, so a filial with no row shows an
        ' empty field instead of the previous filial's code.
        ITriggerTCE_LimparForm()

        If Not rsDados.EOF Then
            mskcdEmpresabanestes.Text = rsDados("CD_EMPRESA_BANESTES").Value
        End If

        rsDados.Close()
    End Sub

    Private Function ITriggerTCE_Gravar(parIncluir As Boolean, parParametros As clsContainer) As Boolean Implements ITriggerTCE.Gravar
        ITriggerTCE_Gravar = False

        Dim rsAFT As DAORecordset
        Dim SQL As String = ""

        On Error GoTo Cancel

        ' Val("") and Val("0") both give 0, so a blank or zero code deletes the row. For example,
        ' "123" gives 123 and goes on to the insert or update.
        If Val(mskcdEmpresabanestes.Text) = 0 Then 'Não tem valor, excluir
            If Not ITriggerTCE_Excluir(parParametros) Then Exit Function
            Return True
        End If

        SQL = "SELECT * FROM ES_FILIAL WHERE CD_FILIAL = " & parParametros.FieldByName("cdFilial").Value

        If Not supCreateRecordset(SQL,
                         0,
                         glbDataBaseEmpresa,
                         glbDatabaseEmpresaODBC,
                        TipoRecordset.snpSnapshot,
                        glbPlataforma,
                        rsAFT) Then
            VB6Methods.Screen6.MousePointer = 0
            Exit Function
        End If

        ' The existence check picks the statement. For cdFilial 3 with no row and 123 in the
        ' field, this builds INSERT INTO ES_FILIAL (CD_FILIAL,CD_EMPRESA_BANESTES) VALUES (3,123).
        If rsAFT.EOF Then
            SQL = "INSERT INTO ES_FILIAL (CD_FILIAL,CD_EMPRESA_BANESTES) " &
                    "VALUES ("
            SQL &= parParametros.FieldByName("cdFilial").Value
            SQL &= "," & Val(mskcdEmpresabanestes.Text) & ")"

        Else

            SQL = "UPDATE ES_FILIAL SET "
            SQL &= " CD_EMPRESA_BANESTES = " & Val(mskcdEmpresabanestes.Text)
            SQL &= " WHERE CD_FILIAL = " & parParametros.FieldByName("cdFilial").Value

        End If

        ' The write goes through supCreateRecordset as a dynaset, the same way Excluir runs its
        ' DELETE.
        If Not supCreateRecordset(SQL,
                         0,
                         glbDataBaseEmpresa,
                         glbDatabaseEmpresaODBC,
                        TipoRecordset.snpDynaset,
                        glbPlataforma) Then
            VB6Methods.Screen6.MousePointer = 0
            Exit Function
        End If

        rsAFT.Close()
        ' True is returned only after the write succeeds. Early exits and runtime errors that jump
        ' to Cancel keep the initial False.
        Return True
Cancel:
    End Function

    Private Function ITriggerTCE_Excluir(parParametros As clsContainer) As Boolean Implements ITriggerTCE.Excluir
        ' The result starts as True, so deleting a filial that has no row still succeeds. Only a
        ' failed statement or a runtime error reaches Cancel and returns False. Gravar depends on
        ' this when it clears the code.
        ITriggerTCE_Excluir = True

        On Error GoTo Cancel

        glbSQL = "DELETE * FROM ES_FILIAL WHERE CD_FILIAL = " & parParametros.FieldByName("cdFilial").Value
        If Not supCreateRecordset(glbSQL, 0,
                         glbDataBaseEmpresa,
                         glbDatabaseEmpresaODBC,
                         TipoRecordset.snpDynaset,
                         glbPlataforma) Then GoTo Cancel


        Exit Function
Cancel:
        ITriggerTCE_Excluir = False
    End Function

    Private Sub ITriggerTCE_LimparForm() Implements ITriggerTCE.LimparForm
        ' Only this one field is cleared, because it is the only control the trigger adds.
        mskcdEmpresabanestes.Text = ""
    End Sub

    Public Sub clsTriggerTCE_IncluirNovaAba(parArrayTabs() As String)
    End Sub

    Function PodeInserirExcluirLinhaNoGrid(ByVal grid As SUGrid) As Boolean Implements ITriggerTCE.PodeInserirExcluirLinhaNoGrid
        Return True
    End Function

    Function CriticaExcluir(ByVal parParametros As clsContainer) As Boolean Implements ITriggerTCE.CriticaExcluir
        Return True
    End Function

    Function CarregaSituacaoIntervalos(ByVal parIntervalos As clsContainer) As Boolean Implements ITriggerTCE.CarregaSituacaoIntervalos
        Return True
    End Function

    Function BuscaTipoAfastamentoTela() As Integer Implements ITriggerTCE.BuscaTipoAfastamentoTela
        ' Returns the same Ficha value as the default TriggerTCE.
        Return TipoTelaAfastamento.Ficha
    End Function
End Class
