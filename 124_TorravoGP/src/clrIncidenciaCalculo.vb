' Lays out and maintains a payroll incidence screen that sorts pay items (verbas) among three
' lists: positive, negative and remaining incidences, plus a list of items to disregard on
' rectification. The list-handling methods match entries either by whole text or by the
' four-character code at the end of each entry, and move items between lists so that one item is
' not in two of them. Remove_Verba_ListaIncidencia keeps the last entry it removed in
' locIncidenciaWork and hands it back to lstIncidencia on its next call.
' AlteraTabelaVerbaIncidencia separately rebuilds the VerbaIncidencia table to add a cdTipoMedia
' key column.
Option Strict Off
Option Explicit On

Imports GARMETIX.GP.AcessoDados
Imports GARMETIX.GP.Utils
Imports GARMETIX.GP.DAO
Imports SULibrary
Imports VBLibrary
Imports System.Data.OleDb
Imports System.Data.Odbc
Imports SUControls
Imports GP.Comum

Partial Public Class clrIncidenciaCalculo
    Inherits SULibrary.SUControlador

    Dim locDataBaseSegurancaODBC As VBLibrary.DAODatabase
    Dim snpIncidenciaCalculo As VBLibrary.DAORecordset
    Dim locCdVerbaAnt As Short
    Dim dynSegurancaVerba As VBLibrary.DAORecordset
    Dim locLimite As Short
    Dim locBotao1 As Short
    Dim locOrigemDragDrop As Short
    Dim locVerbaPendente() As typVerbaPendente
    Dim locIndice As Short
    Dim arrayVerbaSequencia() As VerbaSequencia
    Dim arrayVerbaApontador() As VerbaApontador
    Dim locArrayIncidencia() As Object
    Dim locInclusao As Short
    Dim x As Short
    Dim locFormula As Short
    Dim locExisteFormula As Short
    Dim locAtualiza As Short
    Dim glbContVerbasAt As Short

    ''' <summary>
    ''' Backing field for glfclseSocialRubrica. It stays Nothing until the property is first read.
    ''' </summary>
    Private glfclseSocialRubrica_lazy As clseSocialRubrica

    Private glfIncidenciaAnterior() As glfTypeVerba

    Public WithEvents lstVerbaIncidenciaPositivo As SUControls.ISUListBox
    Public WithEvents lstVerbaIncidenciaNegativo As SUControls.ISUListBox
    Public WithEvents lstIncidencia As SUControls.ISUListBox
    Public WithEvents lblVerbasDesprezar As SUControls.ISULabel
    Public WithEvents lstVerbaDesprezarRetificacao As SUControls.ISUListBox
    Public WithEvents lblPositivo As SUControls.ISULabel
    Public WithEvents lblNegativo As SUControls.ISULabel
    Public WithEvents lblIncidencia As SUControls.ISULabel
    Public WithEvents cboValor As SUControls.ISUComboBox
    Public WithEvents chkinAvosProporcional13 As SUControls.ISUCheckBox

    ''' <summary>
    ''' Creates the instance on first read. Assigning Nothing through the setter makes the next read
    ''' build a fresh one.
    ''' </summary>
    Private Property glfclseSocialRubrica As clseSocialRubrica
        Get
            If glfclseSocialRubrica_lazy Is Nothing Then
                glfclseSocialRubrica_lazy = New clseSocialRubrica
            End If
            Return glfclseSocialRubrica_lazy
        End Get
        Set(value As clseSocialRubrica)
            glfclseSocialRubrica_lazy = value
        End Set
    End Property

    ''' <summary>
    ''' Maximises the form, then, on desktop only, splits the usable width into three equal columns.
    ''' For example, a width of 9380 gives LG = (9380 - 380) / 3 = 3000. The positive list then sits
    ''' at Left 120, the negative and disregard lists at 3180, and lstIncidencia at 6240.
    ''' </summary>
    Private Sub AjustaTamanhoForm()

        MaximizaForm(Form)

        If (supAmbienteDesktop()) Then
            Dim LG As Double

            LG = (Form.Width - 380) / 3

            lstVerbaIncidenciaPositivo.Top = 2695
            lstVerbaIncidenciaNegativo.Top = 2695
            lstIncidencia.Top = 2695

            ' The positive and incidence lists take the full height less 3200. The negative and
            ' disregard lists each take half of it, stacked in the middle column. For a form
            ' height of 8200 and a label height of 255, each gets 2500 - 255 + 60 = 2305.
            lstVerbaIncidenciaPositivo.Height = Form.Height - 3200
            lstVerbaIncidenciaNegativo.Height = ((lstVerbaIncidenciaPositivo.Height) / 2) - lblVerbasDesprezar.Height + 60

            lstVerbaDesprezarRetificacao.Height = ((lstVerbaIncidenciaPositivo.Height) / 2) - lblVerbasDesprezar.Height + 60

            lstIncidencia.Height = lstVerbaIncidenciaPositivo.Height

            ' The disregard label and list are positioned below the negative list, so the negative
            ' list's height must be set before these lines.
            lblVerbasDesprezar.Top = lstVerbaIncidenciaNegativo.Top + lstVerbaIncidenciaNegativo.Height + 120
            lstVerbaDesprezarRetificacao.Top = lstVerbaIncidenciaNegativo.Top + lstVerbaIncidenciaNegativo.Height + lblVerbasDesprezar.Height + 280

            lstVerbaIncidenciaPositivo.Width = LG
            lstVerbaIncidenciaNegativo.Width = LG
            lstVerbaDesprezarRetificacao.Width = LG
            lstIncidencia.Width = LG

            lstVerbaIncidenciaPositivo.Left = 120
            lstVerbaIncidenciaNegativo.Left = lstVerbaIncidenciaPositivo.Left + lstVerbaIncidenciaPositivo.Width + 60
            lstVerbaDesprezarRetificacao.Left = lstVerbaIncidenciaPositivo.Left + lstVerbaIncidenciaPositivo.Width + 60
            lstIncidencia.Left = lstVerbaIncidenciaNegativo.Left + lstVerbaIncidenciaPositivo.Width + 60

            lblPositivo.Left = lstVerbaIncidenciaPositivo.Left
            lblNegativo.Left = lstVerbaIncidenciaNegativo.Left
            lblVerbasDesprezar.Left = lstVerbaDesprezarRetificacao.Left
            lblIncidencia.Left = lstIncidencia.Left

        End If
    End Sub

    ''' <summary>
    ''' Runs only when the audit reports that VerbaIncidencia has no cdTipoMedia column. It then
    ''' rebuilds the table with that column, keeping the existing rows.
    ''' </summary>
    Private Sub AlteraTabelaVerbaIncidencia()
        If Not AuditaBaseDados("GP", "VerbaIncidencia", "cdTipoMedia", " ", 0) Then
            ' Drops any leftover work table first, because SELECT INTO must create
            ' Work_VerbaIncidencia itself.
            glbSQL = "DROP TABLE Work_VerbaIncidencia"
            supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Transaction, glbPlataforma)
            ' The rows are copied aside before the original table is dropped; reversing these
            ' steps would lose the data.
            glbSQL = "Select * into Work_VerbaIncidencia from VerbaIncidencia"
            supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Transaction, glbPlataforma)
            glbSQL = "DROP TABLE VerbaIncidencia"
            supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Transaction, glbPlataforma)
            glbSQL = "CREATE TABLE VerbaIncidencia ("
            glbSQL = glbSQL & "cdVerba LONG,"
            glbSQL = glbSQL & "cdTipoMedia INTEGER,"
            glbSQL = glbSQL & "cdIncidencia INTEGER,"
            glbSQL = glbSQL & "inOperacao TEXT (1)"
            glbSQL = glbSQL & ")"
            supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Transaction, glbPlataforma)

            ' The primary key spans cdVerba, cdTipoMedia and cdIncidencia. Since every copied row
            ' receives cdTipoMedia 0, the old rows must be unique on cdVerba plus cdIncidencia or
            ' the insert below will collide.
            glbSQL = "CREATE INDEX PK_VerbaIncidencia ON VerbaIncidencia"
            glbSQL = glbSQL & "(cdVerba,cdTipoMedia,cdIncidencia) WITH PRIMARY"
            supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Transaction, glbPlataforma)

            glbSQL = "Insert into VerbaIncidencia Select cdVerba, 0 as cdTipoMedia,cdIncidencia,inOperacao from Work_VerbaIncidencia"
            supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Transaction, glbPlataforma)

            ' The work table is removed only after the rows are back in the rebuilt table.
            glbSQL = "DROP TABLE Work_VerbaIncidencia"
            supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Transaction, glbPlataforma)
        End If
    End Sub

    ''' <summary>
    ''' Removes from lstIncidencia every entry whose full text equals an entry in the positive or
    ''' negative list. Each match removes one occurrence, and Exit For stops the inner loop at once,
    ''' so the shifted indexes after RemoveItem are never read.
    ''' </summary>
    Private Sub Atualiza_ListaIncidencia()
        Dim contador As Short
        Dim contador_2 As Short

        Try
            For contador = 0 To lstVerbaIncidenciaPositivo.ListCount - 1
                For contador_2 = 0 To lstIncidencia.ListCount - 1
                    If lstIncidencia.List(contador_2) = lstVerbaIncidenciaPositivo.List(contador) Then
                        lstIncidencia.RemoveItem(contador_2)
                        Exit For
                    End If

                Next
            Next

            For contador = 0 To lstVerbaIncidenciaNegativo.ListCount - 1
                For contador_2 = 0 To lstIncidencia.ListCount - 1
                    If lstIncidencia.List(contador_2) = lstVerbaIncidenciaNegativo.List(contador) Then
                        lstIncidencia.RemoveItem(contador_2)
                        Exit For
                    End If
                Next
            Next
            If supAmbienteDesktop() Then
                lstIncidencia.Refresh()
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' The proportional thirteenth-salary checkbox is usable only when the combo reads exactly
    ''' "Valor Mensal". For any other text it is disabled and cleared, so no stale tick survives a
    ''' change of value type.
    ''' </summary>
    Public Sub CargainAvosProporcional13()

        If cboValor.Text = "Valor Mensal" Then
            chkinAvosProporcional13.Enabled = True
        Else
            chkinAvosProporcional13.Enabled = False
            chkinAvosProporcional13.Value = 0
        End If

    End Sub

    ''' <summary>
    ''' Takes the item whose code is PVerba out of whichever list holds it and keeps its text in
    ''' locIncidenciaWork. Before searching, the entry kept by the previous call is appended to
    ''' lstIncidencia, unless it has the same code as PVerba. Successive calls therefore return the
    ''' prior item to the incidence list.
    ''' </summary>
    Private Sub Remove_Verba_ListaIncidencia(PVerba As Short)
        Dim contadorVerba As Short

        If locIncidenciaWork <> "" Then
            ' The code is the last four characters, trimmed. For example, "Salario  0012" has
            ' length 13, so Mid takes "0012" from position 10. With Option Strict Off the string
            ' is compared against the Short PVerba through implicit conversion.
            If Trim(Mid(locIncidenciaWork, VB6Methods.Len6(locIncidenciaWork) - 3, 4)) <> PVerba Then
                lstIncidencia.AddItem(locIncidenciaWork, -1)
            End If
        End If

        ' All three lists are searched, so the item is found wherever it sits. When several lists
        ' hold it, locIncidenciaWork ends up with the entry from the last list searched.
        For contadorVerba = 0 To lstVerbaIncidenciaPositivo.ListCount - 1
            If Trim(Mid(lstVerbaIncidenciaPositivo.List(contadorVerba), VB6Methods.Len6(lstVerbaIncidenciaPositivo.List(contadorVerba)) - 3, 4)) = PVerba Then
                locIncidenciaWork = lstVerbaIncidenciaPositivo.List(contadorVerba)
                lstVerbaIncidenciaPositivo.RemoveItem(contadorVerba)
                Exit For
            End If
        Next


        For contadorVerba = 0 To lstVerbaIncidenciaNegativo.ListCount - 1
            If Trim(Mid(lstVerbaIncidenciaNegativo.List(contadorVerba), VB6Methods.Len6(lstVerbaIncidenciaNegativo.List(contadorVerba)) - 3, 4)) = PVerba Then
                locIncidenciaWork = lstVerbaIncidenciaNegativo.List(contadorVerba)
                lstVerbaIncidenciaNegativo.RemoveItem(contadorVerba)
                Exit For
            End If
        Next

        ' Searching lstIncidencia last also covers the entry that may have just been appended
        ' above. In that case it is removed again and kept in locIncidenciaWork.
        For contadorVerba = 0 To lstIncidencia.ListCount - 1
            If Trim(Mid(lstIncidencia.List(contadorVerba), VB6Methods.Len6(lstIncidencia.List(contadorVerba)) - 3, 4)) = PVerba Then
                locIncidenciaWork = lstIncidencia.List(contadorVerba)
                lstIncidencia.RemoveItem(contadorVerba)
                Exit For
            End If
        Next

        ' The disregard list is refreshed here even though this method does not change it.
        If supAmbienteDesktop() Then
            lstVerbaIncidenciaPositivo.Refresh()
            lstVerbaIncidenciaNegativo.Refresh()
            lstVerbaDesprezarRetificacao.Refresh()
            lstIncidencia.Refresh()
        End If
    End Sub

    ''' <summary>
    ''' The first pass removes from lstIncidencia any entry equal, by full text, to one in the
    ''' positive list, one occurrence per match.
    ''' </summary>
    Private Sub Atualiza_ListaPositivo()
        Dim contador As Short
        Dim contador_2 As Short

        Try
            For contador = 0 To lstVerbaIncidenciaPositivo.ListCount - 1
                For contador_2 = 0 To lstIncidencia.ListCount - 1
                    If lstIncidencia.List(contador_2) = lstVerbaIncidenciaPositivo.List(contador) Then
                        lstIncidencia.RemoveItem(contador_2)
                        Exit For
                    End If
                Next
            Next

            For contador = 0 To lstVerbaIncidenciaPositivo.ListCount - 1
                For contador_2 = 0 To lstVerbaIncidenciaNegativo.ListCount - 1
                    If lstVerbaIncidenciaNegativo.List(contador) = lstVerbaIncidenciaPositivo.List(contador_2) Then
                        lstVerbaIncidenciaPositivo.RemoveItem(contador_2)
                        Exit For
                    End If
                Next
            Next

            If supAmbienteDesktop() Then
                lstIncidencia.Refresh()
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub


End Class
