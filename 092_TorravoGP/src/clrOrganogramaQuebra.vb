' Maintains break organograms with codes 100 to 199. Each one is a row in Organograma with a
' description and a dotted mask, plus an ordered set of Nivel rows naming the grouping levels that
' form the break: fixed catalog levels, one level per functional indicator, or levels of another
' organogram with a code up to 100. The user builds the selection in two list boxes,
' lstNiveisQuebra holding the levels still available and lstQuebra the chosen ones in order. The
' arrays LocNivel and LocNivelSel mirror those lists, and TxtMascara gathers one mask segment per
' chosen level. Loading a record goes through snpOrganograma, TestaLido and LeNivel to rebuild
' that state. Saving rewrites the Organograma row and replaces all its Nivel rows inside one
' transaction.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports VBA = VBLibrary.VBA
Imports VBCollection = VBLibrary.VBCollection
Imports VBDebug = VBLibrary.VBDebug
Imports VBLibrary

''' <summary>
''' Controller for the break-organogram form. It receives the form in its constructor and works on
''' the controls through the WithEvents fields declared at the end. Most queries return their rows
''' in the shared SULibrary.modSUSQL.glbSnapShot, which the code closes after reading.
''' </summary>
Public Class clrOrganogramaQuebra
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Organograma row shared by the loaders and TestaLido. The navigation buttons clone
    ''' glbSnapShot into it, and Leitura opens it directly. TestaLido reads dsOrganograma and
    ''' dsMascara from its current row, so it must be open and on a row before TestaLido runs.
    ''' </summary>
    Private snpOrganograma As VBLibrary.DAORecordset
    Private snpEmpresa As VBLibrary.DAORecordset
    ''' <summary>
    ''' Nivel rows of the organogram on screen; LeNivel opens this and closes it.
    ''' </summary>
    Private snpNivel As VBLibrary.DAORecordset
    ''' <summary>
    ''' Class-level loop counter shared by Grava, LeNivel, Limpa_Form and lstQuebra_DblClick. Any
    ''' method that loops on it must not call another method that also loops on it.
    ''' </summary>
    Private locContador As Short
    Private LocNovoTexto As String = ""
    ''' <summary>
    ''' One grouping level. cdNivel is its number, dsMascara is the mask segment it adds to
    ''' TxtMascara, and dsNivel is the label shown in the lists. nmTabela and nmCampos give the
    ''' source table and a field pair written as code@description. cdOrganogramaQuebra and
    ''' cdNivelQuebra hold the borrowed organogram and level; for functional indicators,
    ''' cdNivelQuebra holds the indicator code.
    ''' </summary>
    Friend Structure typNivelQuebra
        Implements ICloneable
        Dim cdNivel As Short
        Dim dsMascara As String
        Dim dsNivel As VBLibrary.VB6FixedString
        Dim nmTabela As String
        Dim nmCampos As String
        Dim cdOrganogramaQuebra As Short
        Dim cdNivelQuebra As Short

        ''' <summary>
        ''' Calls InitializeUDT so that dsNivel exists; the Boolean argument is never read.
        ''' </summary>
        Public Sub New(ByVal dummyArg As Boolean)
            InitializeUDT()
        End Sub

        Public Sub InitializeUDT()
            ' Creates dsNivel with a length of 50.
            dsNivel = New VBLibrary.VB6FixedString(50)
        End Sub

        ''' <summary>
        ''' Copies the structure, then replaces dsNivel with dsNivel.Clone(), so the copy does not
        ''' keep the source's dsNivel instance.
        ''' </summary>
        Function Clone() As typNivelQuebra
            Dim result As typNivelQuebra = Me
            result.dsNivel = dsNivel.Clone()
            Return result
        End Function

        ''' <summary>
        ''' ICloneable version of Clone, returning the same copy as Object.
        ''' </summary>
        Private Function ICloneable_Clone() As Object Implements ICloneable.Clone
            Return Clone()
        End Function

   End Structure

    ''' <summary>
    ''' Catalog of levels that can be chosen. The loops start at index 1 and leave element 0 unused.
    ''' InicializaArray builds it, and a 'Níveis de Lotação' entry is appended once a break level is
    ''' known.
    ''' </summary>
    Dim LocNivel() As typNivelQuebra
    ''' <summary>
    ''' Chosen levels, in the order they appear in lstQuebra, also read from index 1. Grava writes
    ''' one Nivel row per element, with cdNivel equal to the element's index.
    ''' </summary>
    Dim LocNivelSel() As typNivelQuebra

    Dim locNrNivel As Short
    Dim locRetorno As Short
    ''' <summary>
    ''' Break organogram and break level last accepted. mskcdOrganogramaQuebra_Leave uses them to
    ''' reset the level when the organogram code changes.
    ''' </summary>
    Dim LocCdOrganogramaAnt As Short
    Dim LoccdNivelAnt As Short

    ''' <summary>
    ''' Appends to LocNivelSel the catalog entry whose label matches the item selected in
    ''' lstNiveisQuebra, and adds that entry's mask segment to TxtMascara. Only the first match is
    ''' used; with no match nothing changes. lstNiveisQuebra_DblClick calls this for every level
    ''' except 'Níveis de Lotação'.
    ''' </summary>
    Private Sub AdionaItemSelecionado()
        Dim locCodigo As Short

        For locCodigo = 1 To VB6ArrayMethods.UBound6(LocNivel, 1)
            ' Both sides are trimmed because dsNivel is a fixed-length string.
            If Trim(lstNiveisQuebra.Text) = Trim(LocNivel(locCodigo).dsNivel.Value) Then
                ' Grows the array by one element, which receives the field-by-field copy below.
                VB6ArrayMethods.RedimPreserve6(LocNivelSel, 0, VB6ArrayMethods.UBound6(LocNivelSel, 1) + 1)
                LocNivelSel(VB6ArrayMethods.UBound6(LocNivelSel, 1)).cdNivel = LocNivel(locCodigo).cdNivel
                LocNivelSel(VB6ArrayMethods.UBound6(LocNivelSel, 1)).dsMascara = LocNivel(locCodigo).dsMascara
                LocNivelSel(VB6ArrayMethods.UBound6(LocNivelSel, 1)).dsNivel.Value = LocNivel(locCodigo).dsNivel.Value
                LocNivelSel(VB6ArrayMethods.UBound6(LocNivelSel, 1)).nmTabela = LocNivel(locCodigo).nmTabela
                LocNivelSel(VB6ArrayMethods.UBound6(LocNivelSel, 1)).nmCampos = LocNivel(locCodigo).nmCampos
                LocNivelSel(VB6ArrayMethods.UBound6(LocNivelSel, 1)).cdOrganogramaQuebra = LocNivel(locCodigo).cdOrganogramaQuebra
                ' Indicator labels are 'Indicador Funcional ' (20 characters) followed by the code
                ' formatted to four digits, so characters 21 to 24 hold the code. For example,
                ' 'Indicador Funcional 0012-Xyz' stores 12 as cdNivelQuebra.
                If InStr(LocNivel(locCodigo).dsNivel.Value, "Indicador Funcional") > 0 Then
                    LocNivelSel(VB6ArrayMethods.UBound6(LocNivelSel, 1)).cdNivelQuebra = CShort(Mid(LocNivel(locCodigo).dsNivel.Value, 21, 4))
                Else
                    LocNivelSel(VB6ArrayMethods.UBound6(LocNivelSel, 1)).cdNivelQuebra = LocNivel(locCodigo).cdNivelQuebra
                End If
                ' Joins segments with '.' and puts no dot before the first one: '###' followed by
                ' Cargo's '####' gives '###.####'.
                TxtMascara.Text = TxtMascara.Text & If(TxtMascara.Text = "", "", ".") & LocNivelSel(VB6ArrayMethods.UBound6(LocNivelSel, 1)).dsMascara
                Exit Sub
            End If
        Next locCodigo
    End Sub

    ''' <summary>
    ''' Lookup for the break level. It points the lookup at the company connection, passes the break
    ''' organogram code in modComum.glbParametro and calls ConsultaTabela on Nivel. A chosen item
    ''' goes into mskcdNivelQuebra and TAB is sent to move focus on. An empty choice returns focus
    ''' to the field and restores the cursor.
    ''' </summary>
    Public Sub mskcdNivelQuebra_ButtonClick()
        Try
            VB6Methods.DoEvents6()
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            SULibrary.modSULIB.glbNomeDatabase = ""

            ' The lookup runs over the company database's ODBC connection.
            SULibrary.modSUSQL.glbConnect = modComum.glbDatabaseEmpresaODBC.Connect

            ' Val turns an empty or non-numeric code into 0, so ConsultaTabela then gets 0 as the
            ' break organogram.
            modComum.glbParametro = VB.Val(mskcdOrganogramaQuebra.Text)

            ConsultaTabela("Nivel", "")

            If SULibrary.modSULIB.glbItemSelect <> "" Then
                mskcdNivelQuebra.Text = SULibrary.modSULIB.glbItemSelect
            Else
                SULibrary.modSULIB.supVoltaCampo(mskcdNivelQuebra)
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If

            If mskcdNivelQuebra.Text = "" Then
                SULibrary.modSULIB.supVoltaCampo(mskcdNivelQuebra)
            Else
                SULibrary.modSULIB.supVoltaCampo(mskcdNivelQuebra)
                modRotinas.SendKeys("{TAB}", False)
            End If
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Catch ex As System.Exception
            modRotinas.supTrataErro(Err, Nothing)

        End Try
    End Sub

    ''' <summary>
    ''' Lookup for the organogram being edited. Its SQL limits the list to codes 100 to 199, ordered
    ''' by description. A chosen code is loaded through Leitura and focus moves to the description;
    ''' cancelling returns focus to the code.
    ''' </summary>
    Public Sub mskcdOrganograma_ButtonClick()
        Try
            VB6Methods.DoEvents6()
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            SULibrary.modSULIB.glbNomeDatabase = ""

            SULibrary.modSUSQL.glbConnect = modComum.glbDatabaseEmpresaODBC.Connect

            SULibrary.modSULIB.glbTituloConsulta = "Organograma de Quebra"

            SULibrary.modSULIB.glbNomeTabela = "Organograma"

            SULibrary.modSULIB.glbCampo = "[cdOrganograma][DsOrganograma]"

            SULibrary.modSULIB.glbNomeColunas = "[Código] [Descrição]"

            SULibrary.modSULIB.glbRetorno = "cdOrganograma"

            ' Same range that mskcdOrganograma_Leave and the navigation buttons enforce.
            SULibrary.modSULIB.glbSQL = "Select * from Organograma where cdOrganograma BETWEEN 100 AND 199 order by dsOrganograma"

            SULibrary.modSULIB.supConsultaTabela("", Nothing)

            If SULibrary.modSULIB.glbItemSelect <> "" Then
                mskcdOrganograma.Text = SULibrary.modSULIB.glbItemSelect
            Else
                SULibrary.modSULIB.supVoltaCampo(mskcdOrganograma)
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If

            If mskcdOrganograma.Text = "" Then
                SULibrary.modSULIB.supVoltaCampo(mskcdOrganograma)
            Else
                Leitura()
                SULibrary.modSULIB.supVoltaCampo(txtDsOrganograma)
            End If
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Catch ex As System.Exception
            modRotinas.supTrataErro(Err, Nothing)

        End Try
    End Sub

    ''' <summary>
    ''' Lookup for the break organogram, offering only codes up to 100. glbRetorno asks for both
    ''' code and description. The code box gets supRetiraRetorno's result and the Description gets
    ''' the selected item. The field is then locked until Limpa_Form or LeNivel enables it again.
    ''' </summary>
    Public Sub mskcdOrganogramaQuebra_ButtonClick()
        Try
            VB6Methods.DoEvents6()
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            SULibrary.modSULIB.glbNomeDatabase = ""

            SULibrary.modSUSQL.glbConnect = modComum.glbDatabaseEmpresaODBC.Connect

            SULibrary.modSULIB.glbTituloConsulta = "Organograma"

            SULibrary.modSULIB.glbNomeTabela = "Organograma"

            SULibrary.modSULIB.glbCampo = "[cdOrganograma][DsOrganograma]"

            SULibrary.modSULIB.glbNomeColunas = "[Código] [Descrição]"

            SULibrary.modSULIB.glbRetorno = "cdOrganograma DsOrganograma"

            ' The bound includes 100, which matches mskcdOrganogramaQuebra_Leave: that handler
            ' rejects only values above 100.
            SULibrary.modSULIB.glbSQL = "Select * from Organograma where cdorganograma <= 100 order by dsOrganograma"

            SULibrary.modSULIB.supConsultaTabela("", Nothing)

            If SULibrary.modSULIB.glbItemSelect <> "" Then
                mskcdOrganogramaQuebra.Text = SULibrary.modSULIB.supRetiraRetorno()
                mskcdOrganogramaQuebra.Description = SULibrary.modSULIB.glbItemSelect
                mskcdOrganogramaQuebra.Enabled = False
                modRotinas.SendKeys("{TAB}", False)
            Else
                SULibrary.modSULIB.supVoltaCampo(mskcdOrganogramaQuebra)
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If

            If mskcdOrganogramaQuebra.Text = "" Then
                SULibrary.modSULIB.supVoltaCampo(mskcdOrganogramaQuebra)
            End If
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Catch ex As System.Exception
            modRotinas.supTrataErro(Err, Nothing)

        End Try
    End Sub

    ''' <summary>
    ''' Deletes the current organogram together with its Nivel and Lotacao rows, in one transaction.
    ''' First come the permission check, the principal-organogram guard and a confirmation whose
    ''' wording depends on whether lotações exist. Errors go to L1, where supVerificaErro chooses
    ''' between retrying the failing statement and clearing the form.
    ''' </summary>
    Public Sub sbbButtonBar_Exclui()

        Dim Sql As String = ""

        'Verificar autorização do menu para exclusão.
        If Not SULibrary.modSULIB.supPermiteExclusao(MyBase.Form, False, True) Then
            Exit Sub
        End If

        ' From here on, runtime errors jump to L1 instead of propagating.
        On Error GoTo L1

        ' Deletion is refused whenever funOrganogramaPrincipal returns True for the typed code.
        If funOrganogramaPrincipal(mskcdOrganograma.Text) = True Then
            SULibrary.modSULIB.supSMsgBox("O Organograma principal não pode ser excluído.", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly)
            Exit Sub
        End If

        If Trim(txtDsOrganograma.Text) = "" Then
            SULibrary.modSULIB.supVoltaCampo(txtDsOrganograma)
            Exit Sub
        End If

        ' Confirms the row exists before deleting anything. CInt(Val(...)) keeps the code numeric
        ' inside the SQL, so '12a' becomes 12.
        Sql = "SELECT TOP 1 * " &
              "FROM Organograma " &
              "WHERE CdOrganograma = " & CInt(Val(mskcdOrganograma.Text))

        If Not SULibrary.modSUSQL.supCreateRecordset(Sql, SULibrary.TipoAbertura.dbOpenSnapshot, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenForwardOnly, SULibrary.modSUSQL.glbPlataforma, snpOrganograma) Then
            Exit Sub
        End If

        If Not snpOrganograma.EOF Then
            snpOrganograma.Close()
            ' When lotações exist, the user gets an explicit warning that they will be deleted
            ' too. Otherwise the Else branch uses the standard supConfirmaExclusao prompt before
            ' running the same three deletes.
            If ProcuranaLotacao(mskcdOrganograma.Text) = True Then
                If SULibrary.modSULIB.supFMsgBox("Existe lotação cadastrada neste organograma, confirma a exclusão ? ", MsgBoxStyle.Question + MsgBoxStyle.YesNo, 0) = MsgBoxResult.Yes Then
                    If Not SULibrary.modSULIB.supVerificaAutorizacao(sbbButtonBar.Menu, "Exclui") Then
                        Exit Sub
                    End If
                    VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
                    ' Children are deleted first: Nivel, then Lotacao, then the Organograma row.
                    ' Any failed statement rolls back all three and jumps to L0.
                    SULibrary.modSUSQL.supBeginTrans()
                    'Gerar SQL de exclusão
                    Sql = "DELETE * "
                    Sql = Sql & " FROM Nivel "
                    Sql = Sql & "WHERE CdOrganograma = " & CInt(Val(mskcdOrganograma.Text))
                    If Not SULibrary.modSUSQL.supCreateRecordset(Sql, SULibrary.TipoAbertura.dbOpenSnapshot, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenDynaset, SULibrary.modSUSQL.glbPlataforma) Then
                        SULibrary.modSUSQL.supRollback()
                        GoTo L0
                    End If

                    'Gerar SQL de exclusão
                    Sql = "DELETE * "
                    Sql = Sql & " FROM Lotacao "
                    Sql = Sql & "WHERE CdOrganograma = " & CInt(Val(mskcdOrganograma.Text))
                    If Not SULibrary.modSUSQL.supCreateRecordset(Sql, SULibrary.TipoAbertura.dbOpenSnapshot, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenDynaset, SULibrary.modSUSQL.glbPlataforma) Then
                        SULibrary.modSUSQL.supRollback()
                        GoTo L0
                    End If

                    Sql = "DELETE * FROM Organograma WHERE CdOrganograma = " & CInt(Val(mskcdOrganograma.Text))
                    If Not SULibrary.modSUSQL.supCreateRecordset(Sql, SULibrary.TipoAbertura.dbOpenSnapshot, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenDynaset, SULibrary.modSUSQL.glbPlataforma) Then
                        SULibrary.modSUSQL.supRollback()
                        GoTo L0
                    End If

                    ' The audit entry is written before the commit, with the code text as typed.
                    SULibrary.modSULIB.supLogAtualizacao(sbbButtonBar.Menu, "EXC Organograma-cdOrganograma:" & mskcdOrganograma.Text)
                    SULibrary.modSUSQL.supCommitTrans()
                Else
                    SULibrary.modSULIB.supVoltaCampo(txtDsOrganograma)
                    Exit Sub
                End If
            Else
                If SULibrary.modSULIB.supConfirmaExclusao() Then
                    If Not SULibrary.modSULIB.supVerificaAutorizacao(sbbButtonBar.Menu, "Exclui") Then
                        Exit Sub
                    End If
                    SULibrary.modSUSQL.supBeginTrans()
                    'Gerar SQL de exclusão
                    Sql = "DELETE * "
                    Sql = Sql & " FROM Nivel "
                    Sql = Sql & "WHERE CdOrganograma = " & CInt(Val(mskcdOrganograma.Text))
                    If Not SULibrary.modSUSQL.supCreateRecordset(Sql, SULibrary.TipoAbertura.dbOpenSnapshot, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenDynaset, SULibrary.modSUSQL.glbPlataforma) Then
                        SULibrary.modSUSQL.supRollback()
                        GoTo L0
                    End If

                    'Gerar SQL de exclusão
                    Sql = "DELETE * "
                    Sql = Sql & " FROM Lotacao "
                    Sql = Sql & "WHERE CdOrganograma = " & CInt(Val(mskcdOrganograma.Text))
                    If Not SULibrary.modSUSQL.supCreateRecordset(Sql, SULibrary.TipoAbertura.dbOpenSnapshot, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenDynaset, SULibrary.modSUSQL.glbPlataforma) Then
                        SULibrary.modSUSQL.supRollback()
                        GoTo L0
                    End If

                    Sql = "DELETE * FROM Organograma WHERE CdOrganograma = " & CInt(Val(mskcdOrganograma.Text))
                    If Not SULibrary.modSUSQL.supCreateRecordset(Sql, SULibrary.TipoAbertura.dbOpenSnapshot, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenDynaset, SULibrary.modSUSQL.glbPlataforma) Then
                        SULibrary.modSUSQL.supRollback()
                        GoTo L0
                    End If

                    SULibrary.modSULIB.supLogAtualizacao(sbbButtonBar.Menu, "EXC Organograma-cdOrganograma:" & mskcdOrganograma.Text)
                    SULibrary.modSUSQL.supCommitTrans()
                Else
                    SULibrary.modSULIB.supVoltaCampo(txtDsOrganograma)
                    Exit Sub
                End If
            End If
' After a rollback, execution lands here and leaves the If. The cursor is then restored and the
' form cleared, just as after a successful delete.
L0:
        Else
            ' Row not found: warn, keep the form as it is, and return focus to the description.
            snpOrganograma.Close()
            SULibrary.modSULIB.supSMsgBox("Registro não existe para exclusão.", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly)
            SULibrary.modSULIB.supVoltaCampo(txtDsOrganograma)
            Exit Sub
        End If

        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        SULibrary.modSULIB.supLimpaForm(MyBase.Form)

        Exit Sub

L1:
        ' supVerificaErro decides what happens. vbResume retries the statement that failed;
        ' vbResumeNext clears the form and restores the cursor; any other result simply ends the
        ' method.
        Select Case SULibrary.modSULIB.supVerificaErro(Err)
            Case SULibrary.TipoResume.vbResume
                Resume
            Case SULibrary.TipoResume.vbResumeNext
                SULibrary.modSULIB.supLimpaForm(MyBase.Form)
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End Select

    End Sub

    ''' <summary>
    ''' Saves the organogram. It inserts or updates the Organograma row, deletes every Nivel row of
    ''' the code and inserts one row per element of LocNivelSel, all in one transaction. After the
    ''' commit it calls GeraOrganogramaQuebra. A description and a non-blank mask are required
    ''' first. A failed write rolls the transaction back, and a failed level insert also clears the
    ''' form through L0.
    ''' </summary>
    Public Sub sbbButtonBar_Grava()

        Dim locInsere As Short
        Dim Sql As String = ""

        'Verificar autorização do menu para gravação.
        If Not SULibrary.modSULIB.supPermiteGravacao(MyBase.Form, False, True) Then
            Exit Sub
        End If

        If Trim(txtDsOrganograma.Text) = "" Then
            SULibrary.modSULIB.supSMsgBox("Este campo tem conteúdo obrigatório.", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly)
            SULibrary.modSULIB.supVoltaCampo(txtDsOrganograma)
            Exit Sub
        End If

        ' An empty mask means no level has been chosen, because each selection path in this class
        ' appends a segment to TxtMascara.
        If Trim(TxtMascara.Text) = "" Then
            SULibrary.modSULIB.supSMsgBox("Selecione níveis de quebra.", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly)
            SULibrary.modSULIB.supVoltaCampo(lstNiveisQuebra)
            Exit Sub
        End If
        modComum.glbParametro = ""
        cboSort.Clear()
        cboSort.AddItem("000", -1)

        On Error GoTo L1

        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        If Not SULibrary.modSULIB.supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") Then
            Exit Sub
        End If

        ' The existence check runs inside the transaction, so the choice between INSERT and UPDATE
        ' belongs to the same unit of work as the writes.
        SULibrary.modSUSQL.supBeginTrans()

        Sql = "SELECT TOP 1 CdOrganograma FROM Organograma WHERE CdOrganograma = " & CInt(Val(mskcdOrganograma.Text))

        If Not SULibrary.modSUSQL.supCreateRecordset(Sql, SULibrary.TipoAbertura.dbOpenSnapshot, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenForwardOnly, SULibrary.modSUSQL.glbPlataforma, snpOrganograma) Then
            Exit Sub
        End If
        ' No row yet: INSERT with inAtualiza -1 and with nrNivelFilial, inVincularTodosLocais and
        ' inOrganogramaContabil set to 0. locInsere 0 makes the log entry read INC.
        If snpOrganograma.EOF Then

            'Gerar SQL de inclusão
            locInsere = 0

            Sql = "INSERT INTO Organograma ("
            Sql = Sql & "CdOrganograma, "
            Sql = Sql & "DsOrganograma, "
            Sql = Sql & "DsMascara, "
            Sql = Sql & "inAtualiza, "
            Sql = Sql & " nrNivelFilial,"
            Sql = Sql & " inVincularTodosLocais, "
            Sql = Sql & " inOrganogramaContabil )"
            Sql = Sql & " VALUES ("
            Sql = Sql & CInt(Val(mskcdOrganograma.Text)) & ", "
            ' Single quotes are doubled so the text stays inside the SQL literal: "Caixa d'água"
            ' is sent as 'Caixa d''água'.
            Sql = Sql & "'" & Replace(txtDsOrganograma.Text, "'", "''") & "', "
            Sql = Sql & "'" & Replace(TxtMascara.Text, "'", "''") & "',"
            Sql = Sql & "-1,"
            Sql = Sql & "0,"
            Sql = Sql & "0,"
            Sql = Sql & "0)"

        Else
            ' Existing row: the UPDATE rewrites the description and mask and resets the same flags
            ' as an insert. locInsere -1 makes the log entry read ALT.
            locInsere = -1

            'Gerar SQL de atualização
            Sql = "UPDATE Organograma SET "
            Sql = Sql & "DsOrganograma = '" & Replace(txtDsOrganograma.Text, "'", "''") & "', "
            Sql = Sql & "DsMascara = '" & Replace(TxtMascara.Text, "'", "''") & "', "
            Sql = Sql & "inAtualiza = -1 ,"
            Sql = Sql & " nrNivelFilial = 0 ,"
            Sql = Sql & " inVincularTodosLocais = 0 , "
            Sql = Sql & " inOrganogramaContabil = 0 "
            Sql = Sql & "WHERE CdOrganograma = " & CInt(Val(mskcdOrganograma.Text))

        End If

        ' snpOrganograma was only needed to decide between INSERT and UPDATE, so it is closed
        ' before the write runs.
        snpOrganograma.Close()

        If Not SULibrary.modSUSQL.supCreateRecordset(Sql, SULibrary.TipoAbertura.dbOpenSnapshot, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenDynaset, SULibrary.modSUSQL.glbPlataforma) Then
            SULibrary.modSUSQL.supRollback()
            Exit Sub
        End If

        ' The log line combines INC or ALT with the code, for example 'INC
        ' Organograma-cdOrganograma:105'.
        SULibrary.modSULIB.supLogAtualizacao(sbbButtonBar.Menu, If(locInsere = 0, "INC", "ALT") & " Organograma-cdOrganograma:" & mskcdOrganograma.Text)

        'Gerar SQL de exclusão
        Sql = "DELETE * "
        Sql = Sql & " FROM Nivel "
        Sql = Sql & "WHERE CdOrganograma = " & Val(mskcdOrganograma.Text)
        If Not SULibrary.modSUSQL.supCreateRecordset(Sql, SULibrary.TipoAbertura.dbOpenSnapshot, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenDynaset, SULibrary.modSUSQL.glbPlataforma) Then
            SULibrary.modSUSQL.supRollback()
            Exit Sub
        End If


        ' Index 0 of LocNivelSel is skipped. The new rows take the loop index as cdNivel, so
        ' levels are renumbered 1, 2, 3 in selection order, whatever their catalog cdNivel was.
        For locContador = 1 To VB6ArrayMethods.UBound6(LocNivelSel, 1)


            ' Entries whose cdNivel is 0 are not written.
            If Trim(LocNivelSel(locContador).cdNivel) <> "" And LocNivelSel(locContador).cdNivel <> 0 Then
                'Gerar SQL de inclusão
                locInsere = 0

                Sql = "INSERT INTO Nivel ("
                Sql = Sql & "CdOrganograma, "
                Sql = Sql & "CdNivel, "
                Sql = Sql & "DsNivel, "
                Sql = Sql & "CdOrganogramaQuebra, "
                Sql = Sql & "CdNivelQuebra, "
                Sql = Sql & "nmTabela, "
                Sql = Sql & "nmCampos,"
                Sql = Sql & "dsMascara) "
                Sql = Sql & " VALUES ("
                Sql = Sql & CInt(Val(mskcdOrganograma.Text)) & ", "
                Sql = Sql & locContador & ", "
                ' The label is trimmed and cut to its first 30 characters before it is stored, so
                ' a 40-character indicator label keeps only 30. LeNivel rebuilds indicator labels
                ' when it reads them back.
                Sql = Sql & "'" & Replace(Trim(Mid(LocNivelSel(locContador).dsNivel.Value, 1, 30)), "'", "''") & "',"
                Sql = Sql & LocNivelSel(locContador).cdOrganogramaQuebra & ", "
                Sql = Sql & LocNivelSel(locContador).cdNivelQuebra & ","
                ' nmTabela, nmCampos and dsMascara pass through supDuplicaAspas and are wrapped in
                ' Chr(34) double quotes.
                Sql = Sql & Chr(34) & SULibrary.modSULIB.supDuplicaAspas(LocNivelSel(locContador).nmTabela) & Chr(34) & ","
                Sql = Sql & Chr(34) & SULibrary.modSULIB.supDuplicaAspas(LocNivelSel(locContador).nmCampos) & Chr(34) & ","
                Sql = Sql & Chr(34) & SULibrary.modSULIB.supDuplicaAspas(LocNivelSel(locContador).dsMascara) & Chr(34)
                Sql = Sql & ") "
                ' A failed insert rolls back the Organograma write and the Nivel delete as well,
                ' because they share the transaction.
                If Not SULibrary.modSUSQL.supCreateRecordset(Sql, SULibrary.TipoAbertura.dbOpenSnapshot, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenDynaset, SULibrary.modSUSQL.glbPlataforma) Then
                    SULibrary.modSUSQL.supRollback()
                    GoTo L0
                End If


            End If

        Next locContador
        ' The commit comes first, so GeraOrganogramaQuebra runs after the new rows are committed.
        SULibrary.modSUSQL.supCommitTrans()

        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
        GeraOrganogramaQuebra()
        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

' Reached both after success and after a failed level insert; in both cases the form is cleared
' and the cursor restored.
L0:
        SULibrary.modSULIB.supLimpaForm(MyBase.Form)

        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Exit Sub

L1:
        Select Case SULibrary.modSULIB.supVerificaErro(Err)
            Case SULibrary.TipoResume.vbResume
                Resume
            Case SULibrary.TipoResume.vbResumeNext
                SULibrary.modSULIB.supLimpaForm(MyBase.Form)
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
        End Select

    End Sub

    ''' <summary>
    ''' Prints the Lotacao rows of the current organogram, ordered by cdLotacao. Each line shows the
    ''' code formatted with TxtMascara, the name and the sigla, and the report ends with a blank
    ''' line and a count. 'Tabela Vazia.' is shown when no lotação exists. The Finally block closes
    ''' the lotação recordset, clears the form and restores the cursor.
    ''' </summary>
    Public Sub sbbButtonBar_Imprime()

        Dim SnpLotacao As VBLibrary.DAORecordset
        Dim LocTotalLinha As Short
        Dim LocString As String

        Try

            VB6Methods.DoEvents6()

            ' A 132-space buffer serves as the print line for siglas too long for their column.
            LocString = Space(132)

            'Monta SQL de Pesquisa
            If Not SULibrary.modSUSQL.supCreateRecordset("Select * FROM Lotacao WHERE CdOrganograma = " & Val(mskcdOrganograma.Text) & " order by cdLotacao", SULibrary.TipoAbertura.dbOpenSnapshot, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenForwardOnly, SULibrary.modSUSQL.glbPlataforma, SnpLotacao) Then
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If

            ' No lotações: the message is shown and Finally still clears the form.
            If SnpLotacao.EOF Then
                SULibrary.modSULIB.supSMsgBox("Tabela Vazia.", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly)
                Exit Sub
            End If

            If Not SULibrary.modSUSQL.supCreateRecordset("SELECT DsOrganograma FROM Organograma WHERE CdOrganograma = " & Val(mskcdOrganograma.Text), SULibrary.TipoAbertura.dbOpenSnapshot, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenForwardOnly, SULibrary.modSUSQL.glbPlataforma, snpOrganograma) Then
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            'CABEÇALHO
            If Not SULibrary.modSUPRINT.supInicializaRelatorio(26, "<@" & modComum.glbNomeEmpresa & "@><@" & mskcdOrganograma.Text & "@>" & "<@" & snpOrganograma.Item("dsOrganograma").Value & "@><@" & VB6Methods.Format6(modComum.glbDtRef, "mm/yyyy", 0, 0) & "@>", Nothing) Then
                Exit Sub
            End If
            snpOrganograma.Close()

            While Not SnpLotacao.EOF

                'Retorno de Cancelamento do Relatório
                If SULibrary.modSUPRINT.glbRelatorioCancelado Then
                    Exit While
                End If

                ' The lotação code is shown through the organogram's own mask from TxtMascara.
                SULibrary.modSUPRINT.glbColunas(1).dsTexto = SULibrary.modSULIB.supEditaMascara(SnpLotacao.Item("cdLotacao").Value, CStr(TxtMascara.Text))
                SULibrary.modSUPRINT.glbColunas(2).dsTexto = " "
                SULibrary.modSUPRINT.glbColunas(3).dsTexto = SnpLotacao.Item("nmLotacao").Value
                SULibrary.modSUPRINT.glbColunas(4).dsTexto = " "
                ' Siglas of up to 8 characters go into column 5; longer ones are printed on their
                ' own line after the detail line, below.
                If VB6Methods.Len6(Trim(SnpLotacao.Item("SgLotacao").Value)) <= 8 Then
                    SULibrary.modSUPRINT.glbColunas(5).dsTexto = SnpLotacao.Item("SgLotacao").Value
                End If
                SULibrary.modSUPRINT.glbColunas(6).dsTexto = " "
                SULibrary.modSUPRINT.glbColunas(7).dsTexto = " "
                SULibrary.modSUPRINT.glbColunas(8).dsTexto = " "
                SULibrary.modSUPRINT.glbColunas(9).dsTexto = " "

                SULibrary.modSUPRINT.supMontaImprimeLinhaDetalhe()
                ' Only detail lines are counted, so the total equals the number of lotações
                ' printed.
                LocTotalLinha = LocTotalLinha + 1

                If VB6Methods.Len6(Trim(SnpLotacao.Item("SgLotacao").Value)) > 8 Then
                    SULibrary.modSUPRINT.supMontaLinha(LocString, SnpLotacao.Item("SgLotacao").Value, 40, "E", 63)
                    SULibrary.modSUPRINT.supImprimeLinha(LocString, "")
                End If

                SnpLotacao.MoveNext()

            End While
            Dim LocStr2 As String = ""
            SULibrary.modSUPRINT.supImprimeLinha(LocStr2, "")
            ' For example, three lotações print 'Total de Lotações = 3'.
            LocStr2 = "Total de Lotações = " & LocTotalLinha
            SULibrary.modSUPRINT.supImprimeLinha(LocStr2, "")

            SULibrary.modSUPRINT.supFinalizaRelatorio(Nothing)

        Catch ex As System.Exception
            modRotinas.supTrataErro(Err, Nothing)
        Finally
            SnpLotacao.Close()

            SULibrary.modSULIB.supLimpaForm(MyBase.Form)

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End Try

    End Sub

    ''' <summary>
    ''' Turns off Grava and Exclui, resets everything through Limpa_Form and returns focus to the
    ''' code.
    ''' </summary>
    Public Sub sbbButtonBar_Limpa()

        Try

            sbbButtonBar.Buttons.Item("Grava").Enabled = False
            sbbButtonBar.Buttons.Item("Exclui").Enabled = False
            Call Limpa_Form()
            SULibrary.modSULIB.supVoltaCampo(mskcdOrganograma)

        Catch ex As System.Exception
            modRotinas.supTrataErro(Err, Nothing)

        End Try
    End Sub

    ''' <summary>
    ''' Moves to the previous organogram. It takes the largest code below the current one and keeps
    ''' it only if it lies between 100 and 199. From 100, with 50 as the largest lower code, nothing
    ''' moves. A found row is cloned into snpOrganograma for TestaLido, the code field is locked and
    ''' focus goes to the description.
    ''' </summary>
    Public Sub cmdOrganogramaAnterior_Click()

        Try
            ' The button stays disabled while its query runs and is enabled again on both the
            ' found and the not-found paths.
            cmdOrganogramaAnterior.Enabled = False
            'Espera um pouco
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            'Monta SQL de Pesquisa
            If Not SULibrary.modSUSQL.supCreateRecordset("SELECT * " &
                                    "FROM Organograma WHERE CdOrganograma in" &
                                    " (SELECT max(cdOrganograma) FROM Organograma WHERE CdOrganograma < " & CInt(Val(mskcdOrganograma.Text)) & ")" &
                                    " and cdOrganograma BETWEEN 100 AND 199 ORDER BY CdOrganograma", SULibrary.TipoAbertura.dbOpenSnapshot, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenForwardOnly, SULibrary.modSUSQL.glbPlataforma) Then
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If

            'Campos conferem ?
            If SULibrary.modSUSQL.glbSnapShot.EOF Then
                SULibrary.modSUSQL.glbSnapShot.Close()
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                cmdOrganogramaAnterior.Enabled = True
                If mskcdOrganograma.Enabled = True Then
                    SULibrary.modSULIB.supVoltaCampo(mskcdOrganograma)
                Else
                    SULibrary.modSULIB.supVoltaCampo(txtDsOrganograma)
                End If

                Exit Sub
            End If
            ' Copied out of the shared glbSnapShot before that is closed, because TestaLido reads
            ' snpOrganograma.
            snpOrganograma = SULibrary.modSUSQL.glbSnapShot.Clone()
            SULibrary.modSUSQL.glbSnapShot.Close()

            mskcdOrganograma.Text = snpOrganograma.Item("cdOrganograma").Value
            sbbButtonBar.Buttons.Item("Exclui").Enabled = SULibrary.modSULIB.supPermiteExclusao(MyBase.Form, False, False)
            sbbButtonBar.Buttons.Item("Grava").Enabled = SULibrary.modSULIB.supPermiteGravacao(MyBase.Form, False, False)
            ' TestaLido can switch Grava and Exclui off again for an integration organogram, so it
            ' runs after the permission-based enabling above.
            Call TestaLido()
            sbbButtonBar.Buttons.Item("Limpa").Enabled = True
            mskcdOrganograma.Enabled = False
            SULibrary.modSULIB.supVoltaCampo(txtDsOrganograma)
            cmdOrganogramaAnterior.Enabled = True
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            snpOrganograma.Close()

        Catch ex As System.Exception
            modRotinas.supTrataErro(Err, Nothing)

        End Try
    End Sub

    ''' <summary>
    ''' Same flow as the previous-record button, taking the lowest code between 100 and 199; when
    ''' there is none, focus returns to the code.
    ''' </summary>
    Public Sub cmdPrimeiroOrganograma_Click()

        Try
            cmdPrimeiroOrganograma.Enabled = False
            'Espera um pouco
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            'Monta SQL de Pesquisa
            If Not SULibrary.modSUSQL.supCreateRecordset("SELECT TOP 1 * FROM Organograma " &
                                    " where cdOrganograma BETWEEN 100 AND 199 ORDER BY CdOrganograma", SULibrary.TipoAbertura.dbOpenSnapshot, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenForwardOnly, SULibrary.modSUSQL.glbPlataforma) Then
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If

            'Campos conferem ?
            If SULibrary.modSUSQL.glbSnapShot.EOF Then
                SULibrary.modSUSQL.glbSnapShot.Close()
                SULibrary.modSULIB.supVoltaCampo(mskcdOrganograma)
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                cmdPrimeiroOrganograma.Enabled = True
                Exit Sub
            End If
            snpOrganograma = SULibrary.modSUSQL.glbSnapShot.Clone()
            SULibrary.modSUSQL.glbSnapShot.Close()

            mskcdOrganograma.Text = snpOrganograma.Item("cdOrganograma").Value
            sbbButtonBar.Buttons.Item("Exclui").Enabled = SULibrary.modSULIB.supPermiteExclusao(MyBase.Form, False, False)
            sbbButtonBar.Buttons.Item("Grava").Enabled = SULibrary.modSULIB.supPermiteGravacao(MyBase.Form, False, False)
            Call TestaLido()
            sbbButtonBar.Buttons.Item("Limpa").Enabled = True
            mskcdOrganograma.Enabled = False
            SULibrary.modSULIB.supVoltaCampo(txtDsOrganograma)
            cmdPrimeiroOrganograma.Enabled = True
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            snpOrganograma.Close()

        Catch ex As System.Exception
            modRotinas.supTrataErro(Err, Nothing)

        End Try
    End Sub

    ''' <summary>
    ''' Same flow, taking the smallest code that is greater than the current one and still between
    ''' 100 and 199.
    ''' </summary>
    Public Sub cmdProximoOrganograma_Click()

        Try
            cmdProximoOrganograma.Enabled = False
            'Espera um pouco
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            'Monta SQL de Pesquisa
            If Not SULibrary.modSUSQL.supCreateRecordset("SELECT TOP 1 * FROM Organograma WHERE CdOrganograma > " & CInt(Val(mskcdOrganograma.Text)) & " and cdOrganograma BETWEEN 100 AND 199 ORDER BY CdOrganograma ", SULibrary.TipoAbertura.dbOpenSnapshot, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenForwardOnly, SULibrary.modSUSQL.glbPlataforma) Then
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If

            'Campos conferem ?
            If SULibrary.modSUSQL.glbSnapShot.EOF Then
                SULibrary.modSUSQL.glbSnapShot.Close()
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                cmdProximoOrganograma.Enabled = True
                If mskcdOrganograma.Enabled = True Then
                    SULibrary.modSULIB.supVoltaCampo(mskcdOrganograma)
                Else
                    SULibrary.modSULIB.supVoltaCampo(txtDsOrganograma)
                End If
                Exit Sub
            End If
            snpOrganograma = SULibrary.modSUSQL.glbSnapShot.Clone()
            SULibrary.modSUSQL.glbSnapShot.Close()

            mskcdOrganograma.Text = snpOrganograma.Item("cdOrganograma").Value
            sbbButtonBar.Buttons.Item("Exclui").Enabled = SULibrary.modSULIB.supPermiteExclusao(MyBase.Form, False, False)
            sbbButtonBar.Buttons.Item("Grava").Enabled = SULibrary.modSULIB.supPermiteGravacao(MyBase.Form, False, False)
            Call TestaLido()
            sbbButtonBar.Buttons.Item("Limpa").Enabled = True
            mskcdOrganograma.Enabled = False
            SULibrary.modSULIB.supVoltaCampo(txtDsOrganograma)
            cmdProximoOrganograma.Enabled = True
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            snpOrganograma.Close()

        Catch ex As System.Exception
            modRotinas.supTrataErro(Err, Nothing)

        End Try
    End Sub

    ''' <summary>
    ''' Same flow, taking the highest code between 100 and 199 by sorting in descending order.
    ''' </summary>
    Public Sub cmdUltimoOrganograma_Click()

        Try
            cmdUltimoOrganograma.Enabled = False
            'Espera um pouco
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            'Monta SQL de Pesquisa - vai do ultimo pro primeiro
            If Not SULibrary.modSUSQL.supCreateRecordset("SELECT TOP 1 * FROM Organograma " &
                                    " where cdOrganograma BETWEEN 100 AND 199 ORDER BY CdOrganograma DESC", SULibrary.TipoAbertura.dbOpenSnapshot, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenForwardOnly, SULibrary.modSUSQL.glbPlataforma) Then
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If

            'Campos conferem ?
            If SULibrary.modSUSQL.glbSnapShot.EOF Then
                SULibrary.modSUSQL.glbSnapShot.Close()
                SULibrary.modSULIB.supVoltaCampo(mskcdOrganograma)
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                cmdUltimoOrganograma.Enabled = True
                Exit Sub
            End If
            snpOrganograma = SULibrary.modSUSQL.glbSnapShot.Clone()
            SULibrary.modSUSQL.glbSnapShot.Close()

            mskcdOrganograma.Text = snpOrganograma.Item("cdOrganograma").Value
            sbbButtonBar.Buttons.Item("Exclui").Enabled = SULibrary.modSULIB.supPermiteExclusao(MyBase.Form, False, False)
            sbbButtonBar.Buttons.Item("Grava").Enabled = SULibrary.modSULIB.supPermiteGravacao(MyBase.Form, False, False)
            Call TestaLido()
            sbbButtonBar.Buttons.Item("Limpa").Enabled = True
            mskcdOrganograma.Enabled = False
            SULibrary.modSULIB.supVoltaCampo(txtDsOrganograma)
            cmdUltimoOrganograma.Enabled = True
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            snpOrganograma.Close()

        Catch ex As System.Exception
            modRotinas.supTrataErro(Err, Nothing)

        End Try
    End Sub

    ''' <summary>
    ''' Deletes the Nivel rows of the current code and then, only when that statement succeeds, its
    ''' Lotacao rows. No transaction is opened here.
    ''' </summary>
    Private Sub ExcluiOsDemais()

        Dim Sql As String

        Sql = "DELETE * "
        Sql = Sql & " FROM Nivel "
        Sql = Sql & "WHERE CdOrganograma = " & CInt(Val(mskcdOrganograma.Text))
        ' (Not result) = 0 holds when the call returned True: Not True is False, and under Option
        ' Strict Off False compares equal to 0.
        If (Not SULibrary.modSUSQL.supCreateRecordset(Sql, SULibrary.TipoAbertura.dbOpenSnapshot, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenDynaset, SULibrary.modSUSQL.glbPlataforma)) = 0 Then

            Sql = "DELETE * "
            Sql = Sql & " FROM Lotacao "
            Sql = Sql & "WHERE CdOrganograma = " & CInt(Val(mskcdOrganograma.Text))
            If Not SULibrary.modSUSQL.supCreateRecordset(Sql, SULibrary.TipoAbertura.dbOpenSnapshot, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenDynaset, SULibrary.modSUSQL.glbPlataforma) Then

            End If
        End If


    End Sub

    ''' <summary>
    ''' Applies the standard properties, then checks that the Empresa table has at least one row. If
    ''' it has none, the method leaves without running Limpa_Form. Otherwise Limpa_Form builds the
    ''' level lists and proposes the next code, and in the desktop environment Label13 and Label5
    ''' lose bold.
    ''' </summary>
    Public Sub Form_Load()

        Try

            Call ajustaPropriedadesPadrao(MyBase.Form)

            'Espera um pouco
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            'Abre recordset para verificar tabela vazia
            'Monta SQL de Pesquisa
            If Not SULibrary.modSUSQL.supCreateRecordset("SELECT TOP 1 NmEmpresa " &
                                   "FROM Empresa ", SULibrary.TipoAbertura.dbOpenSnapshot, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenForwardOnly, SULibrary.modSUSQL.glbPlataforma) Then
                Exit Sub
            End If

            'Tabela vazia
            If SULibrary.modSUSQL.glbSnapShot.EOF Then
                SULibrary.modSUSQL.glbSnapShot.Close()
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If

            Call Limpa_Form()

            If SULibrary.modSULIB.supAmbienteDesktop() Then
                CObj(Label13).FontBold = False
                CObj(Label5).FontBold = False

            End If
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Catch ex As System.Exception
            modRotinas.supTrataErro(Err, Nothing)

        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds LocNivel. Elements 1 to 7 are the fixed levels, each with its table,
    ''' code@description fields and mask segment, followed by one entry per IndicadorFuncional row.
    ''' Redim6, unlike RedimPreserve6, starts the array afresh, which drops any 'Níveis de Lotação'
    ''' entry added later. If the indicator query fails, only the seven fixed levels remain.
    ''' </summary>
    Private Sub InicializaArray()

        VB6ArrayMethods.Redim6(LocNivel, 0, 7)

        LocNivel(1).cdNivel = 1
        LocNivel(1).dsNivel.Value = "Grupo Funcional"
        LocNivel(1).nmTabela = "GrupoFuncional"
        LocNivel(1).dsMascara = "###"
        LocNivel(1).nmCampos = "cdGrupoFuncional@DsGrupoFuncional"

        LocNivel(2).cdNivel = 2
        LocNivel(2).dsNivel.Value = "Cargo"
        LocNivel(2).nmTabela = "Cargo"
        LocNivel(2).dsMascara = "####"
        LocNivel(2).nmCampos = "cdCargo@dsCargo"

        LocNivel(3).cdNivel = 3
        LocNivel(3).dsNivel.Value = "Função Cargo"
        LocNivel(3).nmTabela = "CargoFuncao"
        LocNivel(3).dsMascara = "######"
        LocNivel(3).nmCampos = "cdFuncaoCargo@dsFuncao"

        LocNivel(4).cdNivel = 4
        LocNivel(4).dsNivel.Value = "Vínculo Empresa"
        LocNivel(4).nmTabela = "VinculoEmpregaticio"
        LocNivel(4).dsMascara = "##"
        LocNivel(4).nmCampos = "cdVinculoEmpregaticio@dsVinculoEmpregaticio"

        LocNivel(5).cdNivel = 5
        LocNivel(5).dsNivel.Value = "Banco"
        LocNivel(5).nmTabela = "Banco"
        LocNivel(5).dsMascara = "###"
        LocNivel(5).nmCampos = "nrBanco@NmBanco"

        LocNivel(6).cdNivel = 6
        LocNivel(6).dsNivel.Value = "Agência"
        LocNivel(6).nmTabela = "Agencia"
        LocNivel(6).dsMascara = "####"
        LocNivel(6).nmCampos = "NrAgencia@NmAgencia"

        LocNivel(7).cdNivel = 7
        LocNivel(7).dsNivel.Value = "Local Contábil"
        LocNivel(7).nmTabela = "LocalContabil"
        LocNivel(7).dsMascara = "######"
        LocNivel(7).nmCampos = "cdLocalContabil@dsLocalContabil"

        ' Each indicator entry takes the next index as its cdNivel, so two indicators become
        ' entries 8 and 9.
        If Not SULibrary.modSUSQL.supCreateRecordset("Select * from IndicadorFuncional", SULibrary.TipoAbertura.dbOpenSnapshot, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenForwardOnly, SULibrary.modSUSQL.glbPlataforma) Then
            Exit Sub
        End If

        While Not SULibrary.modSUSQL.glbSnapShot.EOF
            VB6ArrayMethods.RedimPreserve6(LocNivel, 0, VB6ArrayMethods.UBound6(LocNivel, 1) + 1)
            LocNivel(VB6ArrayMethods.UBound6(LocNivel, 1)).cdNivel = VB6ArrayMethods.UBound6(LocNivel, 1)
            ' The label is 'Indicador Funcional ', then the code formatted '0000', a dash and the
            ' description. Code 12 therefore gives 'Indicador Funcional 0012-...'.
            ' AdionaItemSelecionado and LeNivel rely on the code sitting at characters 21 to 24.
            LocNivel(VB6ArrayMethods.UBound6(LocNivel, 1)).dsNivel.Value = "Indicador Funcional " & VB6Methods.Format6(SULibrary.modSUSQL.glbSnapShot.Item("cdIndicador").Value, "0000", 0, 0) & "-" & SULibrary.modSUSQL.glbSnapShot.Item("DsIndicador").Value
            LocNivel(VB6ArrayMethods.UBound6(LocNivel, 1)).nmTabela = "IndicadorFuncionalSequencia"
            LocNivel(VB6ArrayMethods.UBound6(LocNivel, 1)).dsMascara = "####"
            LocNivel(VB6ArrayMethods.UBound6(LocNivel, 1)).nmCampos = "nrSequencia@dsSequencia"
            SULibrary.modSUSQL.glbSnapShot.MoveNext()
        End While

        SULibrary.modSUSQL.glbSnapShot.Close()
    End Sub

    ''' <summary>
    ''' Loads the organogram whose code is typed. When the query opens, it locks the code field,
    ''' sets Grava by permission and, if the row exists, runs TestaLido. A missing row leaves the
    ''' form ready for a new record under that code. The (Not ...) = 0 test is true when the query
    ''' opened, as explained in ExcluiOsDemais.
    ''' </summary>
    Private Sub Leitura()


        If (Not SULibrary.modSUSQL.supCreateRecordset("SELECT TOP 1 * FROM Organograma WHERE CdOrganograma = " & CInt(Val(mskcdOrganograma.Text)), SULibrary.TipoAbertura.dbOpenSnapshot, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenForwardOnly, SULibrary.modSUSQL.glbPlataforma, snpOrganograma)) = 0 Then
            mskcdOrganograma.Enabled = False
            sbbButtonBar.Buttons.Item("Grava").Enabled = SULibrary.modSULIB.supPermiteGravacao(MyBase.Form, False, False)

            If Not snpOrganograma.EOF Then
                Call TestaLido()
            End If
            snpOrganograma.Close()
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds the selection state from the stored Nivel rows of the current organogram. It resets
    ''' LocNivelSel and LocNivel, refills lstNiveisQuebra with the whole catalog, then appends each
    ''' stored row to LocNivelSel and lstQuebra. It then fills in the break fields and their
    ''' descriptions, removes chosen levels from the available list and locks the break fields when
    ''' a break level exists. With no Nivel rows nothing is reset.
    ''' </summary>
    Private Sub LeNivel()
        Dim locIgual As Short

        If (Not SULibrary.modSUSQL.supCreateRecordset("SELECT * FROM Nivel WHERE cdOrganograma = " & Val(mskcdOrganograma.Text), SULibrary.TipoAbertura.dbOpenSnapshot, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenForwardOnly, SULibrary.modSUSQL.glbPlataforma, snpNivel)) = 0 Then
            If Not snpNivel.EOF Then
                'primeiro inicializa o array de todos os niveis
                VB6ArrayMethods.Redim6(LocNivelSel, 0, 0)

                'Inicializa os niveis visuais
                Call InicializaArray()

                'limpa  os visuais ja marcados
                lstNiveisQuebra.Clear()
                ' The available list is refilled from the whole catalog; chosen entries are
                ' removed again further down.
                For locContador = 1 To VB6ArrayMethods.UBound6(LocNivel, 1)
                    lstNiveisQuebra.AddItem(LocNivel(locContador).dsNivel.Value, -1)
                Next locContador


                'limpa os marcados
                lstQuebra.Clear()
                ' Break fields start empty, so the maximum tracking below starts from 0.
                mskcdOrganogramaQuebra.Clear()
                mskcdNivelQuebra.Clear()

                While Not snpNivel.EOF
                    'Carrega o array de nivis marcados
                    VB6ArrayMethods.RedimPreserve6(LocNivelSel, 0, VB6ArrayMethods.UBound6(LocNivelSel, 1) + 1)
                    LocNivelSel(VB6ArrayMethods.UBound6(LocNivelSel, 1)).cdNivel = snpNivel.Item("cdNivel").Value
                    ' A null dsNivel becomes an empty label.
                    LocNivelSel(VB6ArrayMethods.UBound6(LocNivelSel, 1)).dsNivel.Value = If(IsNull(snpNivel.Item("dsNivel").Value), "", snpNivel.Item("dsNivel").Value)

                    ' Grava cut stored labels to 30 characters. Indicator labels are therefore
                    ' rebuilt from the 20-character prefix, the four-digit code and the current
                    ' IndicadorFuncional description, so they match the catalog entry from
                    ' InicializaArray.
                    If InStr(LocNivelSel(VB6ArrayMethods.UBound6(LocNivelSel, 1)).dsNivel.Value, "Indicador Funcional") > 0 Then
                        LocNivelSel(VB6ArrayMethods.UBound6(LocNivelSel, 1)).dsNivel.Value = Mid(LocNivelSel(VB6ArrayMethods.UBound6(LocNivelSel, 1)).dsNivel.Value, 1, 20) & Mid(LocNivelSel(VB6ArrayMethods.UBound6(LocNivelSel, 1)).dsNivel.Value, 21, 4) & "-" & BuscaDescricao("IndicadorFuncional", Mid(LocNivelSel(VB6ArrayMethods.UBound6(LocNivelSel, 1)).dsNivel.Value, 21, 4), "cdIndicador", "dsIndicador", "")
                    End If

                    LocNivelSel(VB6ArrayMethods.UBound6(LocNivelSel, 1)).cdOrganogramaQuebra = snpNivel.Item("cdOrganogramaQuebra").Value
                    ' Keeps the largest break organogram among the rows: with values 0, 5 and 3
                    ' the field ends on 5. locIgual marks that at least one row borrows from
                    ' another organogram.
                    If snpNivel.Item("cdOrganogramaQuebra").Value > Val(mskcdOrganogramaQuebra.Text) Then
                        mskcdOrganogramaQuebra.Text = snpNivel.Item("cdOrganogramaQuebra").Value
                        LocCdOrganogramaAnt = CShort(mskcdOrganogramaQuebra.Text)
                        locIgual = True
                    End If
                    ' Only rows that have a break organogram count towards the break level, again
                    ' keeping the largest value.
                    If snpNivel.Item("cdOrganogramaQuebra").Value > 0 AndAlso snpNivel.Item("cdNivelQuebra").Value > Val(mskcdNivelQuebra.Text) Then
                        mskcdNivelQuebra.Text = snpNivel.Item("cdNivelQuebra").Value
                        LoccdNivelAnt = snpNivel.Item("cdNivelQuebra").Value
                    End If
                    LocNivelSel(VB6ArrayMethods.UBound6(LocNivelSel, 1)).cdNivelQuebra = snpNivel.Item("cdNivelQuebra").Value

                    LocNivelSel(VB6ArrayMethods.UBound6(LocNivelSel, 1)).nmTabela = snpNivel.Item("nmTabela").Value
                    LocNivelSel(VB6ArrayMethods.UBound6(LocNivelSel, 1)).nmCampos = snpNivel.Item("nmCampos").Value
                    LocNivelSel(VB6ArrayMethods.UBound6(LocNivelSel, 1)).dsMascara = snpNivel.Item("dsMascara").Value

                    ' Each item is indented by the number of items already in the list, so the
                    ' third item starts with two spaces. Comparisons elsewhere Trim this
                    ' indentation away.
                    lstQuebra.AddItem(Space(lstQuebra.ListCount) & LocNivelSel(VB6ArrayMethods.UBound6(LocNivelSel, 1)).dsNivel.Value, -1)

                    snpNivel.MoveNext()
                End While

                If mskcdOrganogramaQuebra.Text <> "" Then
                    mskcdOrganogramaQuebra.Description = BuscaDescricao("Organograma", mskcdOrganogramaQuebra.Text, "cdOrganograma", "dsOrganograma", "")
                End If

                ' Takes the break level's description from the break organogram's Nivel rows. If
                ' this query fails, the method returns with the lists as built so far.
                If Not SULibrary.modSUSQL.supCreateRecordset("Select * from Nivel" &
                                         " where cdOrganograma =" & Val(mskcdOrganogramaQuebra.Text) &
                                         "   and cdNivel =" & Val(mskcdNivelQuebra.Text), SULibrary.TipoAbertura.dbOpenSnapshot, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenForwardOnly, SULibrary.modSUSQL.glbPlataforma) Then
                    snpNivel.Close()
                    Exit Sub
                End If

                mskcdNivelQuebra.Description = ""
                If Not SULibrary.modSUSQL.glbSnapShot.EOF Then
                    mskcdNivelQuebra.Description = SULibrary.modSUSQL.glbSnapShot.Item("dsNivel").Value
                End If

                SULibrary.modSUSQL.glbSnapShot.Close()

                ' A break level makes 'Níveis de Lotação' available in the catalog. The entry
                ' carries the break organogram code and the first segment of that organogram's
                ' mask: '##.###.##' gives '##'.
                If Val(mskcdNivelQuebra.Text) > 0 Then

                    VB6ArrayMethods.RedimPreserve6(LocNivel, 0, VB6ArrayMethods.UBound6(LocNivel, 1) + 1)
                    LocNivel(VB6ArrayMethods.UBound6(LocNivel, 1)).cdNivel = VB6ArrayMethods.UBound6(LocNivel, 1)
                    LocNivel(VB6ArrayMethods.UBound6(LocNivel, 1)).dsNivel.Value = "Níveis de Lotação"
                    LocNivel(VB6ArrayMethods.UBound6(LocNivel, 1)).nmTabela = "Lotacao"
                    LocNivel(VB6ArrayMethods.UBound6(LocNivel, 1)).nmCampos = "cdLotacao@nmLotacao"
                    LocNivel(VB6ArrayMethods.UBound6(LocNivel, 1)).cdOrganogramaQuebra = Val(mskcdOrganogramaQuebra.Text)
                    LocNivel(VB6ArrayMethods.UBound6(LocNivel, 1)).cdNivelQuebra = 1
                    SULibrary.modSULIB.glbItemSelect = BuscaDescricao("Organograma", Val(mskcdOrganogramaQuebra.Text), "cdOrganograma", "dsMascara", "")
                    LocNivel(VB6ArrayMethods.UBound6(LocNivel, 1)).dsMascara = Mid(SULibrary.modSULIB.glbItemSelect, 1, InStr(SULibrary.modSULIB.glbItemSelect, ".") - 1)
                    lstNiveisQuebra.AddItem(LocNivel(VB6ArrayMethods.UBound6(LocNivel, 1)).dsNivel.Value, -1)

                End If


                ' Removes from the available list every label already chosen. When some row
                ' borrows from another organogram, 'Níveis de Lotação' is removed as well.
                For locRetorno = 0 To lstQuebra.ListCount - 1
                    For locContador = 0 To lstNiveisQuebra.ListCount - 1
                        If Trim(lstNiveisQuebra.List(locContador)) <> "" AndAlso
                        (Trim(lstNiveisQuebra.List(locContador)) = Trim(lstQuebra.List(locRetorno)) Or
                        (locIgual And Trim(lstNiveisQuebra.List(locContador)) = "Níveis de Lotação")) Then
                            lstNiveisQuebra.RemoveItem(locContador)
                        End If
                    Next locContador
                Next locRetorno

                ' Once a break level exists the break fields stay locked; otherwise they are left
                ' open for input.
                If Val(mskcdNivelQuebra.Text) > 0 Then
                    mskcdOrganogramaQuebra.Enabled = False
                    mskcdNivelQuebra.Enabled = False
                Else
                    mskcdOrganogramaQuebra.Enabled = True
                    mskcdNivelQuebra.Enabled = True
                End If

            End If
            snpNivel.Close()
        End If
    End Sub


    ''' <summary>
    ''' Resets the form for a new record. It clears the break fields and their remembered values,
    ''' LocNivelSel, both lists and the inputs. It rebuilds LocNivel and the available list from
    ''' InicializaArray and proposes the next code through sequencia. Grava, Exclui and the mask are
    ''' left disabled. InicializaArray must run before the loop that reads LocNivel.
    ''' </summary>
    Private Sub Limpa_Form()

        Try

            lblOrganogramaContabil.Caption = ""
            mskcdOrganogramaQuebra.Clear()
            mskcdNivelQuebra.Clear()
            mskcdOrganogramaQuebra.Enabled = True
            mskcdNivelQuebra.Enabled = True
            LocCdOrganogramaAnt = 0
            LoccdNivelAnt = 0

            ' Leaves only the unused element 0, so the next selection lands at index 1.
            VB6ArrayMethods.Redim6(LocNivelSel, 0, 0)

            'limpa  os visuais ja marcados
            lstNiveisQuebra.Clear()

            'Inicializa os niveis visuais
            Call InicializaArray()

            'limpa  os visuais marcados
            lstQuebra.Clear()
            For locContador = 1 To VB6ArrayMethods.UBound6(LocNivel, 1)
                lstNiveisQuebra.AddItem(LocNivel(locContador).dsNivel.Value, -1)
            Next locContador


            sbbButtonBar.Buttons.Item("Grava").Enabled = SULibrary.modSULIB.supPermiteGravacao(MyBase.Form, False, False)

            'Limpar todos os campos
            mskcdOrganograma.Clear()
            txtDsOrganograma.Clear()
            TxtMascara.Clear()
            'Desabilitar o botão Grava e Exclui
            sbbButtonBar.Buttons.Item("Grava").Enabled = False
            sbbButtonBar.Buttons.Item("Exclui").Enabled = False
            mskcdOrganograma.Enabled = True
            ' Runs after the code field is cleared, so the proposed code is not wiped.
            Call sequencia()

            ' The mask can then change only through level selection.
            TxtMascara.Enabled = False
            Label3.Enabled = False

        Catch ex As System.Exception
            modRotinas.supTrataErro(Err, Nothing)

        End Try
    End Sub

    ''' <summary>
    ''' Moves the selected available level into the chosen list. Função Cargo may only follow Cargo,
    ''' and Agência only Banco; the check is against the last chosen item. 'Níveis de Lotação'
    ''' expands into every Nivel row of the break organogram up to the break level, each added as
    ''' its own chosen item. Any other level goes through AdionaItemSelecionado.
    ''' </summary>
    Public Sub lstNiveisQuebra_DblClick()

        Try
            Dim LocCdOrganograma As String = ""
            If Trim(lstNiveisQuebra.Text) = "Função Cargo" Then
                ' Only the last chosen item is checked, so Cargo must come directly before: Cargo,
                ' then Banco, then Função Cargo is refused.
                If Trim(lstQuebra.List(lstQuebra.ListCount - 1)) <> "Cargo" Then
                    SULibrary.modSULIB.supSMsgBox("Nível Cargo deve ser selecionado primeiro.", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly)
                    Exit Sub
                End If
            ElseIf Trim(lstNiveisQuebra.Text) = "Agência" Then
                If Trim(lstQuebra.List(lstQuebra.ListCount - 1)) <> "Banco" Then
                    SULibrary.modSULIB.supSMsgBox("Nível Banco deve ser selecionado primeiro.", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly)
                    Exit Sub
                End If
            ElseIf Trim(lstNiveisQuebra.Text) = "Níveis de Lotação" Then
                ' The break organogram's mask, cut per level by supRetornaNNiveisMascara below.
                LocCdOrganograma = BuscaDescricao("Organograma", Val(mskcdOrganogramaQuebra.Text), "cdOrganograma", "dsMascara", "")
                If Not SULibrary.modSUSQL.supCreateRecordset("Select * from Nivel" &
                                                         " where cdOrganograma =" & Val(mskcdOrganogramaQuebra.Text) &
                                                         "   and cdNivel <=" & Val(mskcdNivelQuebra.Text), SULibrary.TipoAbertura.dbOpenSnapshot, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenForwardOnly, SULibrary.modSUSQL.glbPlataforma) Then
                    Exit Sub
                End If

                While Not SULibrary.modSUSQL.glbSnapShot.EOF
                    lstQuebra.AddItem(Space(lstQuebra.ListCount) & SULibrary.modSUSQL.glbSnapShot.Item("dsNivel").Value, -1)
                    VB6ArrayMethods.RedimPreserve6(LocNivelSel, 0, VB6ArrayMethods.UBound6(LocNivelSel, 1) + 1)
                    ' Each entry's cdNivel is its position in lstQuebra after adding, for example
                    ' 3 for the third item.
                    LocNivelSel(VB6ArrayMethods.UBound6(LocNivelSel, 1)).cdNivel = lstQuebra.ListCount
                    SULibrary.modSULIB.glbItemSelect = SULibrary.modSULIB.supRetornaNNiveisMascara(LocCdOrganograma, SULibrary.modSUSQL.glbSnapShot.Item("cdNivel").Value)
                    LocNivelSel(VB6ArrayMethods.UBound6(LocNivelSel, 1)).dsMascara = SULibrary.modSULIB.glbItemSelect
                    LocNivelSel(VB6ArrayMethods.UBound6(LocNivelSel, 1)).dsNivel.Value = SULibrary.modSUSQL.glbSnapShot.Item("dsNivel").Value
                    LocNivelSel(VB6ArrayMethods.UBound6(LocNivelSel, 1)).nmTabela = "Lotacao"
                    LocNivelSel(VB6ArrayMethods.UBound6(LocNivelSel, 1)).nmCampos = "cdLotacao@nmLotacao"
                    LocNivelSel(VB6ArrayMethods.UBound6(LocNivelSel, 1)).cdOrganogramaQuebra = Val(mskcdOrganogramaQuebra.Text)
                    ' cdNivelQuebra records which level of the break organogram this entry stands
                    ' for.
                    LocNivelSel(VB6ArrayMethods.UBound6(LocNivelSel, 1)).cdNivelQuebra = SULibrary.modSUSQL.glbSnapShot.Item("cdNivel").Value
                    SULibrary.modSUSQL.glbSnapShot.MoveNext()
                End While
                ' TxtMascara gets a single addition, supRetornaNNiveisMascara for the break level,
                ' not one segment per row read.
                TxtMascara.Text = TxtMascara.Text & If(TxtMascara.Text = "", "", ".") & SULibrary.modSULIB.supRetornaNNiveisMascara(LocCdOrganograma, Val(mskcdNivelQuebra.Text))
                SULibrary.modSUSQL.glbSnapShot.Close()

                ' The expanded level leaves the available list, as ordinary levels do below.
                lstNiveisQuebra.RemoveItem(lstNiveisQuebra.ListIndex)
                Exit Sub
            End If
            ' Same indentation rule as in LeNivel: the new item is prefixed with as many spaces as
            ' there are items already.
            lstQuebra.AddItem(Space(lstQuebra.ListCount) & lstNiveisQuebra.Text, -1)
            AdionaItemSelecionado()
            lstNiveisQuebra.RemoveItem(lstNiveisQuebra.ListIndex)
        Catch ex As System.Exception
            modRotinas.supTrataErro(Err, Nothing)

        End Try
    End Sub

    ''' <summary>
    ''' Enter (key code 13) does the same as a double-click.
    ''' </summary>
    Public Sub lstNiveisQuebra_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)

        Try
            If KeyCode = 13 Then
                lstNiveisQuebra_DblClick()
            End If

        Catch ex As System.Exception
            modRotinas.supTrataErro(Err, Nothing)

        End Try
    End Sub

    ''' <summary>
    ''' Moves the chosen item back to the available list, then rebuilds TxtMascara and LocNivelSel
    ''' from what is left in lstQuebra. If the item belongs to an expanded 'Níveis de Lotação',
    ''' every borrowed level is removed together and 'Níveis de Lotação' becomes available again.
    ''' </summary>
    Public Sub lstQuebra_DblClick()

        Try
            Dim locNivelQuebra As String = ""
            Dim locRetorno As Short
            Dim locCdNivel As Short 'Pra avaliar se é ou não nivel de lotação, senao a partir do titulo consegue o cod
            ' Repeats when removing Cargo or Banco leaves Função Cargo or Agência as the current
            ' item, so the dependent level is removed in the next pass.
            Do

                ' With a break level set, first checks whether the clicked label is a Nivel row of
                ' the break organogram, which means it came from an expanded 'Níveis de Lotação'.
                If Val(mskcdNivelQuebra.Text) > 0 Then
                    If Not SULibrary.modSUSQL.supCreateRecordset("select * from Nivel" &
                                             " where cdOrganograma =" & Val(mskcdOrganogramaQuebra.Text) &
                                             "   and ucase(dsNivel) = " & Chr(34) & SULibrary.modSULIB.supDuplicaAspas(Trim(lstQuebra.Text)) & Chr(34), SULibrary.TipoAbertura.dbOpenSnapshot, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenForwardOnly, SULibrary.modSUSQL.glbPlataforma) Then
                        Exit Sub
                    End If

                    If Not SULibrary.modSUSQL.glbSnapShot.EOF Then
                        lstNiveisQuebra.AddItem("Níveis de Lotação", -1)
                        lstQuebra.RemoveItem(lstQuebra.ListIndex)
                        SULibrary.modSUSQL.glbSnapShot.Close()

                        ' Every chosen label that matches any Nivel row of the break organogram is
                        ' dropped before the rebuild.
                        If Not SULibrary.modSUSQL.supCreateRecordset("select * from Nivel" &
                                                 " where cdOrganograma =" & Val(mskcdOrganogramaQuebra.Text), SULibrary.TipoAbertura.dbOpenSnapshot, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenForwardOnly, SULibrary.modSUSQL.glbPlataforma) Then
                            Exit Sub
                        End If

                        While Not SULibrary.modSUSQL.glbSnapShot.EOF
                            For locRetorno = 0 To lstQuebra.ListCount - 1
                                If Trim(lstQuebra.List(locRetorno)) = SULibrary.modSUSQL.glbSnapShot.Item("dsNivel").Value Then
                                    lstQuebra.RemoveItem(locRetorno)
                                End If
                            Next locRetorno
                            SULibrary.modSUSQL.glbSnapShot.MoveNext()
                        End While
                        SULibrary.modSUSQL.glbSnapShot.Close()
                        GoTo Reorganiza
                    Else
                        SULibrary.modSUSQL.glbSnapShot.Close()
                    End If

                End If
                ' Ordinary level: it goes back to the available list, and its name is kept for the
                ' loop condition.
                lstNiveisQuebra.AddItem(Trim(lstQuebra.Text), -1)
                locNivelQuebra = Trim(lstQuebra.Text)
                lstQuebra.RemoveItem(lstQuebra.ListIndex)

' Re-indents the remaining items to their new positions: after a removal, the old third item
' becomes second and gets one space.
Reorganiza:
                For locRetorno = 0 To lstQuebra.ListCount - 1
                    lstQuebra.List(locRetorno) = Space(locRetorno) & Trim(lstQuebra.List(locRetorno))
                Next locRetorno

                ' TxtMascara and LocNivelSel are rebuilt from scratch by matching each chosen
                ' label against the catalog.
                TxtMascara.Clear()

                VB6ArrayMethods.Redim6(LocNivelSel, 0, 0)

                For locRetorno = 0 To lstQuebra.ListCount - 1
                    For locContador = 0 To VB6ArrayMethods.UBound6(LocNivel, 1)
                        SULibrary.modSULIB.glbItemSelect = ""
                        locCdNivel = 0
                        ' For borrowed levels, glbItemSelect becomes 'Níveis de Lotação' so they
                        ' match that catalog entry, and locCdNivel takes the stored cdNivel.
                        If Val(mskcdNivelQuebra.Text) > 0 Then
                            If Not SULibrary.modSUSQL.supCreateRecordset("select * from Nivel" &
                                                     " where cdOrganograma =" & Val(mskcdOrganogramaQuebra.Text) &
                                                     "   and ucase(dsNivel) = " & Chr(34) & SULibrary.modSULIB.supDuplicaAspas(Trim(Trim(lstQuebra.List(locRetorno)))) & Chr(34), SULibrary.TipoAbertura.dbOpenSnapshot, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenForwardOnly, SULibrary.modSUSQL.glbPlataforma) Then
                                Exit Sub
                            End If

                            If Not SULibrary.modSUSQL.glbSnapShot.EOF Then
                                SULibrary.modSULIB.glbItemSelect = "Níveis de Lotação"
                                locCdNivel = SULibrary.modSUSQL.glbSnapShot.Item("cdNivel").Value
                            End If

                            SULibrary.modSUSQL.glbSnapShot.Close()
                        End If


                        ' glbParametro serves as the match flag for this catalog entry.
                        modComum.glbParametro = False
                        If Trim(lstQuebra.List(locRetorno)) = Trim(LocNivel(locContador).dsNivel.Value) Then
                            TxtMascara.Text = TxtMascara.Text & LocNivel(locContador).dsMascara & "."
                            modComum.glbParametro = True
                        ElseIf SULibrary.modSULIB.glbItemSelect = Trim(LocNivel(locContador).dsNivel.Value) Then
                            TxtMascara.Text = TxtMascara.Text & LocNivel(locContador).dsMascara & "."
                            modComum.glbParametro = True
                        End If

                        If modComum.glbParametro Then
                            VB6ArrayMethods.RedimPreserve6(LocNivelSel, 0, VB6ArrayMethods.UBound6(LocNivelSel, 1) + 1)
                            LocNivelSel(VB6ArrayMethods.UBound6(LocNivelSel, 1)).cdNivel = LocNivel(locContador).cdNivel
                            LocNivelSel(VB6ArrayMethods.UBound6(LocNivelSel, 1)).dsNivel.Value = Trim(lstQuebra.List(locRetorno))
                            If LocNivel(locContador).nmTabela = "Lotacao" Then
                                ' Borrowed entries cut their mask segment from the break
                                ' organogram's mask for their level; other entries keep the
                                ' catalog segment.
                                LocNivelSel(VB6ArrayMethods.UBound6(LocNivelSel, 1)).dsMascara = SULibrary.modSULIB.supRetornaNNiveisMascara(BuscaDescricao("Organograma", Val(mskcdOrganogramaQuebra.Text), "cdOrganograma", "dsMascara", ""), locCdNivel)
                            Else
                                LocNivelSel(VB6ArrayMethods.UBound6(LocNivelSel, 1)).dsMascara = LocNivel(locContador).dsMascara
                            End If
                            LocNivelSel(VB6ArrayMethods.UBound6(LocNivelSel, 1)).nmTabela = LocNivel(locContador).nmTabela
                            LocNivelSel(VB6ArrayMethods.UBound6(LocNivelSel, 1)).nmCampos = LocNivel(locContador).nmCampos
                            LocNivelSel(VB6ArrayMethods.UBound6(LocNivelSel, 1)).cdOrganogramaQuebra = LocNivel(locContador).cdOrganogramaQuebra
                            LocNivelSel(VB6ArrayMethods.UBound6(LocNivelSel, 1)).cdNivelQuebra = locCdNivel
                        End If
                    Next locContador
                Next locRetorno
                ' Drops the dot added after the last segment: '###.####.' becomes '###.####'.
                If Right(TxtMascara.Text, 1) = "." Then
                    TxtMascara.Text = Mid(TxtMascara.Text, 1, VB6Methods.Len6(TxtMascara.Text) - 1)
                End If

            Loop While (locNivelQuebra = "Cargo" And lstQuebra.Text = "Função Cargo") Or (locNivelQuebra = "Banco" And lstQuebra.Text = "Agência")
        Catch ex As System.Exception
            modRotinas.supTrataErro(Err, Nothing)

        End Try
    End Sub

    Public Sub lstQuebra_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)

        Try
            If KeyCode = 46 Then
            End If
        Catch ex As System.Exception
            modRotinas.supTrataErro(Err, Nothing)

        End Try
    End Sub

    ''' <summary>
    ''' Validates the break level. It is required when a break organogram is given and must exist as
    ''' a Nivel row of that organogram. An accepted level gets its description, adds 'Níveis de
    ''' Lotação' to the catalog and the available list, is remembered in LoccdNivelAnt and locks the
    ''' field. A level of 0 skips straight to that last step.
    ''' </summary>
    Public Sub mskcdNivelQuebra_Leave()

        Try

            If Not SULibrary.modSULIB.supValidaCampo(mskcdNivelQuebra) Then Exit Sub

            mskcdNivelQuebra.Text = mskcdNivelQuebra.Text

            mskcdNivelQuebra.Description = ""

            ' A break organogram with an empty level keeps focus here. With both fields empty the
            ' checks pass and the level counts as 0.
            If mskcdOrganogramaQuebra.Text <> "" And mskcdNivelQuebra.Text = "" Then
                SULibrary.modSULIB.supVoltaCampo(mskcdNivelQuebra)
                Exit Sub
            Else
                If Val(mskcdOrganogramaQuebra.Text) > 0 And Val(mskcdNivelQuebra.Text) = 0 Then
                    SULibrary.modSULIB.supSMsgBox("Nível deve ser informado.", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly)
                    SULibrary.modSULIB.supVoltaCampo(mskcdNivelQuebra)
                    Exit Sub
                End If
            End If

            If Val(mskcdNivelQuebra.Text) = 0 Then
                GoTo Sair
            End If

            If Not SULibrary.modSUSQL.supCreateRecordset("Select * from Nivel" &
                                             " where cdOrganograma =" & Val(mskcdOrganogramaQuebra.Text) &
                                             "   and cdNivel =" & Val(mskcdNivelQuebra.Text), SULibrary.TipoAbertura.dbOpenSnapshot, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenForwardOnly, SULibrary.modSUSQL.glbPlataforma) Then
                Exit Sub
            End If

            If SULibrary.modSUSQL.glbSnapShot.EOF Then
                SULibrary.modSULIB.supSMsgBox("Nível inválido para Organograma quebra.", MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation)
                SULibrary.modSUSQL.glbSnapShot.Close()
                SULibrary.modSULIB.supVoltaCampo(mskcdNivelQuebra)
                Exit Sub
            End If

            mskcdNivelQuebra.Description = SULibrary.modSUSQL.glbSnapShot.Item("dsNivel").Value

            SULibrary.modSUSQL.glbSnapShot.Close()

            If Val(mskcdNivelQuebra.Text) > 0 Then

                VB6ArrayMethods.RedimPreserve6(LocNivel, 0, VB6ArrayMethods.UBound6(LocNivel, 1) + 1)
                LocNivel(VB6ArrayMethods.UBound6(LocNivel, 1)).cdNivel = VB6ArrayMethods.UBound6(LocNivel, 1)
                LocNivel(VB6ArrayMethods.UBound6(LocNivel, 1)).dsNivel.Value = "Níveis de Lotação"
                LocNivel(VB6ArrayMethods.UBound6(LocNivel, 1)).nmTabela = "Lotacao"
                LocNivel(VB6ArrayMethods.UBound6(LocNivel, 1)).nmCampos = "cdLotacao@nmLotacao"
                LocNivel(VB6ArrayMethods.UBound6(LocNivel, 1)).cdOrganogramaQuebra = Val(mskcdOrganogramaQuebra.Text)
                LocNivel(VB6ArrayMethods.UBound6(LocNivel, 1)).cdNivelQuebra = 1
                SULibrary.modSULIB.glbItemSelect = BuscaDescricao("Organograma", Val(mskcdOrganogramaQuebra.Text), "cdOrganograma", "dsMascara", "")
                ' Takes the first segment of the break organogram's mask: '##.###' gives '##'.
                LocNivel(VB6ArrayMethods.UBound6(LocNivel, 1)).dsMascara = Mid(SULibrary.modSULIB.glbItemSelect, 1, InStr(SULibrary.modSULIB.glbItemSelect, ".") - 1)
                lstNiveisQuebra.AddItem("Níveis de Lotação", -1)

            End If

Sair:
            LoccdNivelAnt = Val(mskcdNivelQuebra.Text)
            mskcdNivelQuebra.Enabled = False

        Catch ex As System.Exception
            modRotinas.supTrataErro(Err, Nothing)

        End Try
    End Sub

    ''' <summary>
    ''' A blank or zero code is replaced by the next code proposed by sequencia.
    ''' </summary>
    Public Sub mskcdOrganograma_Enter()

        Try
            If Val(mskcdOrganograma.Text) = 0 Then
                Call sequencia()
            End If

        Catch ex As System.Exception
            modRotinas.supTrataErro(Err, Nothing)

        End Try
    End Sub

    ''' <summary>
    ''' Validates the typed code and loads it. Leaving towards a navigation button skips everything,
    ''' because those buttons load a record themselves. The code must lie between 100 and 199: 250
    ''' is refused with a message and focus stays in the field.
    ''' </summary>
    Public Sub mskcdOrganograma_Leave()

        Try
            If MyBase.Form.ActiveControl6 Is cmdProximoOrganograma Then Exit Sub
            If MyBase.Form.ActiveControl6 Is cmdOrganogramaAnterior Then Exit Sub
            If MyBase.Form.ActiveControl6 Is cmdPrimeiroOrganograma Then Exit Sub
            If MyBase.Form.ActiveControl6 Is cmdUltimoOrganograma Then Exit Sub

            If Not SULibrary.modSULIB.supValidaCampo(mskcdOrganograma) Then
                Exit Sub
            End If

            If Not SULibrary.modSULIB.supCampoPreenchido(mskcdOrganograma) Then Exit Sub


            If Val(mskcdOrganograma.Text) < 100 Or Val(mskcdOrganograma.Text) > 199 Then
                SULibrary.modSULIB.supSMsgBox("Organograma de Quebra " & Val(mskcdOrganograma.Text) & " é inválido, deve ser entre 100 e 199.", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly)
                SULibrary.modSULIB.supVoltaCampo(mskcdOrganograma)
                Exit Sub
            End If

            Call Leitura()


        Catch ex As System.Exception
            modRotinas.supTrataErro(Err, Nothing)

        End Try
    End Sub

    ''' <summary>
    ''' Validates the break organogram. Codes above 100 are refused, 0 means no break and ends the
    ''' check, and any other code must have a description in Organograma. Changing the code from the
    ''' last accepted one clears the remembered break level. An accepted code is remembered and the
    ''' field locked.
    ''' </summary>
    Public Sub mskcdOrganogramaQuebra_Leave()

        Try

            If Not SULibrary.modSULIB.supValidaCampo(mskcdOrganogramaQuebra) Then
                Exit Sub
            End If

            If Val(mskcdOrganogramaQuebra.Text) > 100 Then
                SULibrary.modSULIB.supSMsgBox("Selecione organograma menor que 100.", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly)
                SULibrary.modSULIB.supVoltaCampo(mskcdOrganogramaQuebra)
                Exit Sub
            End If

            If LocCdOrganogramaAnt <> Val(mskcdOrganogramaQuebra.Text) Then
                LoccdNivelAnt = 0
            End If

            mskcdOrganogramaQuebra.Description = ""
            If Val(mskcdOrganogramaQuebra.Text) = 0 Then
                Exit Sub
            End If

            mskcdOrganogramaQuebra.Description = BuscaDescricao("Organograma", mskcdOrganogramaQuebra.Text, "cdOrganograma", "dsOrganograma", "")

            If mskcdOrganogramaQuebra.Description = "" Then
                SULibrary.modSULIB.supSMsgBox("Organograma não cadastrado.", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly)
                SULibrary.modSULIB.supVoltaCampo(mskcdOrganogramaQuebra)
                Exit Sub
            End If

            LocCdOrganogramaAnt = Val(mskcdOrganogramaQuebra.Text)
            mskcdOrganogramaQuebra.Enabled = False

        Catch ex As System.Exception
            modRotinas.supTrataErro(Err, Nothing)

        End Try
    End Sub

    ''' <summary>
    ''' Returns True when at least one Lotacao row uses the given code. It returns False when none
    ''' do, or when the query could not be opened. The parameter hides the control of the same name,
    ''' so callers pass the code text.
    ''' </summary>
    Private Function ProcuranaLotacao(ByVal mskcdOrganograma As Object) As Object

        ProcuranaLotacao = False
        'Monta SQL de Pesquisa
        If (Not SULibrary.modSUSQL.supCreateRecordset("SELECT cdOrganograma, CdLotacao " &
                                " FROM lotacao" &
                                " WHERE cdOrganograma = " & Val(mskcdOrganograma), SULibrary.TipoAbertura.dbOpenSnapshot, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenForwardOnly, SULibrary.modSUSQL.glbPlataforma)) = 0 Then

            If Not SULibrary.modSUSQL.glbSnapShot.EOF Then

                ProcuranaLotacao = True

            End If
            SULibrary.modSUSQL.glbSnapShot.Close()

        End If
    End Function

    ''' <summary>
    ''' Proposes the next code: the highest code above 100, plus one, or 101 when there is none.
    ''' With 105 as the highest, the field gets 106.
    ''' </summary>
    Private Sub sequencia()

        If Not SULibrary.modSUSQL.supCreateRecordset("SELECT MAX(CdOrganograma) as UltimoOrganograma FROM Organograma where cdOrganograma > 100 ", SULibrary.TipoAbertura.dbOpenSnapshot, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenForwardOnly, SULibrary.modSUSQL.glbPlataforma) Then
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        If Not IsNull(SULibrary.modSUSQL.glbSnapShot.Item("UltimoOrganograma").Value) Then
            mskcdOrganograma.Text = SULibrary.modSUSQL.glbSnapShot.Item("UltimoOrganograma").Value + 1
        Else
            mskcdOrganograma.Text = "101"
        End If
        SULibrary.modSUSQL.glbSnapShot.Close()

    End Sub

    ''' <summary>
    ''' Shows the record held in snpOrganograma, which must be open on a row. It fills the
    ''' description and mask, rebuilds the level lists through LeNivel and enables Exclui by
    ''' permission. A code with lotações keeps the mask and its label disabled. A code used as
    ''' cdOrganogramaContabil in TipoIntegracao is flagged in lblOrganogramaContabil, and Grava and
    ''' Exclui are turned off.
    ''' </summary>
    Private Sub TestaLido()
        txtDsOrganograma.Text = snpOrganograma.Item("dsOrganograma").Value
        TxtMascara.Text = snpOrganograma.Item("dsMascara").Value
        Call LeNivel()
        sbbButtonBar.Buttons.Item("Exclui").Enabled = SULibrary.modSULIB.supPermiteExclusao(MyBase.Form, False, False)

        If ProcuranaLotacao(mskcdOrganograma.Text) = True Then
            TxtMascara.Enabled = False
            Label3.Enabled = False
        End If

        If (Not SULibrary.modSUSQL.supCreateRecordset("Select * from TipoIntegracao" &
                                     " where cdOrganogramaContabil =" & Val(mskcdOrganograma.Text), SULibrary.TipoAbertura.dbOpenSnapshot, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenForwardOnly, SULibrary.modSUSQL.glbPlataforma)) = 0 Then
            lblOrganogramaContabil.Caption = ""
            If Not SULibrary.modSUSQL.glbSnapShot.EOF Then
                lblOrganogramaContabil.Caption = "Organograma da Integração Contábil"
                sbbButtonBar.Buttons.Item("Grava").Enabled = False
                sbbButtonBar.Buttons.Item("Exclui").Enabled = False
            End If
            SULibrary.modSUSQL.glbSnapShot.Close()
        End If
    End Sub

    ''' <summary>
    ''' An empty description starts as the code text, for example '105'.
    ''' </summary>
    Public Sub txtDsOrganograma_Enter()

        Try
            If Trim(txtDsOrganograma.Text) = "" Then
                txtDsOrganograma.Text = mskcdOrganograma.Text
            End If

        Catch ex As System.Exception
            modRotinas.supTrataErro(Err, Nothing)

        End Try
    End Sub

    ''' <summary>
    ''' Runs the library's field validation and then its filled-field check; either one failing only
    ''' ends the handler early.
    ''' </summary>
    Public Sub txtDsOrganograma_Leave()

        Try
            If Not SULibrary.modSULIB.supValidaCampo(txtDsOrganograma) Then
                Exit Sub
            End If
            If Not SULibrary.modSULIB.supCampoPreenchido(txtDsOrganograma) Then
                Exit Sub
            End If

        Catch ex As System.Exception
            modRotinas.supTrataErro(Err, Nothing)

        End Try
    End Sub

    ''' <summary>
    ''' Only the key codes for '9', '.' and backspace are accepted; any other key is cancelled by
    ''' setting KeyAscii to 0. An accepted key enables Grava again, subject to permission.
    ''' </summary>
    Public Sub TxtMascara_KeyPress(ByRef KeyAscii As Short)

        Try
            If KeyAscii <> 57 And KeyAscii <> 46 And KeyAscii <> 8 Then
                KeyAscii = 0
                Exit Sub
            End If
            sbbButtonBar.Buttons.Item("Grava").Enabled = SULibrary.modSULIB.supPermiteGravacao(MyBase.Form, False, False)

        Catch ex As System.Exception
            modRotinas.supTrataErro(Err, Nothing)

        End Try
    End Sub

    ''' <summary>
    ''' Passes the form to the SUControlador base class.
    ''' </summary>
    Public Sub New(ByVal parForm As SUControls.ISUForm)
        MyBase.New(parForm)
    End Sub

    Public WithEvents lstNiveisQuebra As SUControls.ISUListBox
    Public WithEvents TxtMascara As SUControls.ISUMask
    Public WithEvents mskcdNivelQuebra As SUControls.ISUMask
    Public WithEvents mskcdOrganogramaQuebra As SUControls.ISUMask
    Public WithEvents mskcdOrganograma As SUControls.ISUMask
    Public WithEvents txtDsOrganograma As SUControls.ISUMask
    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar
    Public WithEvents cboSort As SUControls.ISUComboBox
    Public WithEvents cmdOrganogramaAnterior As SUControls.ISUCommandButton
    Public WithEvents cmdPrimeiroOrganograma As SUControls.ISUCommandButton
    Public WithEvents cmdProximoOrganograma As SUControls.ISUCommandButton
    Public WithEvents cmdUltimoOrganograma As SUControls.ISUCommandButton
    Public WithEvents Label13 As SUControls.ISULabel
    Public WithEvents Label5 As SUControls.ISULabel
    Public WithEvents lstQuebra As SUControls.ISUListBox
    Public WithEvents lblOrganogramaContabil As SUControls.ISULabel
    Public WithEvents Label3 As SUControls.ISULabel
End Class
