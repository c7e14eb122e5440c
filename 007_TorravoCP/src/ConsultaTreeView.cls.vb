' Shows a tree-shaped lookup form and returns the record the user confirmed. subInicializar must
' run first: it stores the IConsultaHelper, creates the result container, the tree loader and the
' form, and turns on selecting of upper levels. Consultar takes the title, mask, description field
' and SQL from the helper, loads the rows into the tree loader bound to the form's tree, and
' copies the confirmed record into Registros. Dispose clears the container, loader and form
' references.
Imports SULibrary

Public Class ConsultaTreeView
    Implements IDisposable

    Private glfDadosConsulta As IConsultaHelper
    Private cRegistros As clsContainer
    Private objArvore As objCarregaArvore
    Private frmConsulta As frmConsultaEstruturada

    Private glfPermiteSelecionarNivelSuperior As Boolean
    Private glfExpandirTodos As Boolean


    Public WriteOnly Property ExpandirTodosNiveis() As Boolean
        Set
            glfExpandirTodos = value
        End Set
    End Property

    Public Property PermiteSelecionarNivelSuperior() As Boolean
        Get
            PermiteSelecionarNivelSuperior = glfPermiteSelecionarNivelSuperior
        End Get
        Set
            glfPermiteSelecionarNivelSuperior = value
        End Set
    End Property

    Public Function Consultar(Optional parId As Integer = 0) As Boolean
        Consultar = False
        ' Clears both the records and the field layout, so Registros is empty again at the start
        ' of every query, even one that later fails or is cancelled.
        cRegistros.DeleteAll()
        cRegistros.DeleteFields()

        objArvore.Mascara = glfDadosConsulta.Mascara
        objArvore.Tipo = enumTipoArvore.enuManual
        objArvore.CheckBox = False
        objArvore.MarcarDesmarcarFilhos = False
        objArvore.Registros.DeleteAll()
        objArvore.TreeView = frmConsulta.trvRegistros
        objArvore.ExpandirPrimeiroNivel = True
        objArvore.UsaOrderBy = 0
        ' The selection options are handed to the form on each call, so changing
        ' PermiteSelecionarNivelSuperior between queries affects the next Consultar.
        frmConsulta.PermiteSelecionarNivelSuperior = glfPermiteSelecionarNivelSuperior
        frmConsulta.SelecaoMultipla = False

        frmConsulta.objCarregaArvore = objArvore

        objArvore.CampoDescricao = glfDadosConsulta.CampoDescricao

        frmConsulta.Caption = glfDadosConsulta.Titulo
        ' The SQL text comes entirely from the helper and is given parId; with the default 0, the
        ' helper decides what an id of 0 means.
        objArvore.Registros.LoadFromSQL(glfDadosConsulta.ObterConsultaSQLTreeView(parId), glbDataBasePAODBC, 0, False)
        objArvore.CarregaArvore()

        ' With no rows it shows a message, unloads the form and restores the default mouse
        ' pointer. It then returns False and Registros stays empty.
        If (objArvore.Registros.Count = 0) Then
            Call supSMsgBox("Não há dados a serem consultados.", 48)
            VBLibrary.VB6Methods.Unload6(frmConsulta)
            VisualBasic6_Support.Screen6.MousePointer = 0
            Exit Function
        End If

        objArvore.UpdateChecks(0)

        If glfExpandirTodos Then
            objArvore.ExpandirTodos()
        End If

        VisualBasic6_Support.Screen6.MousePointer = 0

        ' Only on confirmation does it copy the tree's field layout into Registros, insert one row
        ' and fill it from the tree's current record. Otherwise it returns False with Registros
        ' empty.
        If frmConsulta.Confirmou Then
            cRegistros.LoadFieldsFromContainer(objArvore.Registros)
            cRegistros.Insert()
            cRegistros.LoadRecordFromContainer(objArvore.Registros)
            Consultar = True
        End If

    End Function

    Public ReadOnly Property Registros() As clsContainer
        Get
            Registros = cRegistros
        End Get
    End Property

    Public Sub subInicializar(parDadosConsulta As IConsultaHelper)
        glfDadosConsulta = parDadosConsulta
        cRegistros = New clsContainer
        objArvore = New objCarregaArvore
        frmConsulta = New frmConsultaEstruturada
        glfPermiteSelecionarNivelSuperior = True
    End Sub

    Private Sub subFinalizar()
        cRegistros = Nothing
        objArvore = Nothing
        frmConsulta = Nothing
    End Sub

    Private Sub Class_Terminate_VB6()
        subFinalizar()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    Protected Overridable Sub Dispose(disposing As Boolean)
        Class_Terminate_VB6()
    End Sub

End Class
