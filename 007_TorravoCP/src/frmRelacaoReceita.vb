' Holds the state of a SUForm whose only logic here is setup and teardown. It keeps a DAO
' recordset, a unit-group object, text and date settings, and many Decimal running totals whose
' names end in G, R, Ded or DedG. The constructor calls InitializeComponents, which sets
' ObjectIsInitializing while the designer's InitializeComponent runs. It then gathers three option
' buttons into optOpcao in the order 002, 001, 000, so optOpcao(0) is optOpcao_002. Dispose
' releases designer components and then the base form.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmRelacaoReceita
    Inherits SUControls.SUForm

    'Exigido pelo Windows Form Designer

    Public optOpcao As VBLibrary.VB6ControlArray(Of SUControls.SUOptionButton)

    Private snpRelatorio As VBLibrary.DAORecordset
    ''' <summary>
    ''' A class-level Dim is Private, so each form instance builds its own objGrupoUnidadeGestora
    ''' when it is created.
    ''' </summary>
    Dim clsGrupoUnidadeGestora As New objGrupoUnidadeGestora
    ''' <summary>
    ''' Starting at the empty string means string operations on these fields never meet Nothing
    ''' before the first assignment.
    ''' </summary>
    Private locLinha As String = ""
    Private locExercicio As String = ""
    Private locTamanhoCategoria As Short
    ''' <summary>
    ''' These are typed Object, so they start as Nothing and can hold a value of any type.
    ''' </summary>
    Private locdtDiaPrimeiro As Object
    Private locdtInicial As Object
    Private locdtFinal As Object
    ''' <summary>
    ''' Decimal fields start at 0, so every accumulator begins at zero for each new form instance.
    ''' </summary>
    Private TotalEstornadoMes As Decimal
    Private TotalArrecadadoDia As Decimal
    Private TotalArrecadadoMes As Decimal
    Private TotalArrecadadoAno As Decimal
    Private TotalArrecadadoLiqAno As Decimal
    Private PorFonteRecurso As Short
    Private loccdFonteRecurso As Integer
    Private locTodasFonteRecurso As Integer
    Private locMensal As Short
    Private locContaRedutora As Short

    ''' <summary>
    ''' The same day, month, year and net-year set as above, kept separately under the DedG suffix.
    ''' </summary>
    Private TotalEstornadoMesDedG As Decimal
    Private TotalArrecadadoDiaDedG As Decimal
    Private TotalArrecadadoMesDedG As Decimal
    Private TotalArrecadadoAnoDedG As Decimal
    Private TotalArrecadadoLiqAnoDedG As Decimal

    Private TotalEstornadoMesG As Decimal
    Private TotalArrecadadoDiaG As Decimal
    Private TotalArrecadadoMesG As Decimal
    Private TotalArrecadadoAnoG As Decimal
    Private TotalArrecadadoLiqAnoG As Decimal

    ''' <summary>
    ''' Restitution totals under the G suffix follow the day, period, year and reversed-restitution
    ''' pattern that the other suffixes repeat.
    ''' </summary>
    Private TotalRestituidoNoDiaG As Decimal
    Private TotalRestituidoNoPeriodoG As Decimal
    Private TotalRestituidoNoAnoG As Decimal
    Private TotalEstRestNoPeriodoG As Decimal

    Private TotalRestituidoNoDiaR As Decimal
    Private TotalRestituidoNoAnoR As Decimal

    Private TotalRestituidoNoDiaDedG As Decimal
    Private TotalRestituidoNoPeriodoDedG As Decimal
    Private TotalRestituidoNoAnoDedG As Decimal
    Private TotalEstRestNoPeriodoDedG As Decimal

    Private TotalEstornadoMesR As Decimal
    Private TotalArrecadadoDiaR As Decimal
    Private TotalArrecadadoMesR As Decimal
    Private TotalArrecadadoAnoR As Decimal
    Private TotalArrecadadoLiqAnoR As Decimal

    Private TotalEstornadoMesDed As Decimal
    Private TotalArrecadadoDiaDed As Decimal
    Private TotalArrecadadoMesDed As Decimal
    Private TotalArrecadadoAnoDed As Decimal

    Private TotalDeducaoDia As Decimal
    Private TotalDeducaoMes As Decimal
    Private TotalDeducaoAno As Decimal

    Private TotalDeducaoEstMes As Decimal

    Private TotalDeducaoRestDia As Decimal
    Private TotalDeducaoRestPeriodo As Decimal
    Private TotalDeducaoRestAno As Decimal

    Private TotalDeducaoEstRestPeriodo As Decimal
    Private TotalArrecadadoLiqAnoDed As Decimal

    Private TotalRestituidoNoDia As Decimal
    Private TotalRestituidoNoPeriodo As Decimal
    Private TotalRestituidoNoAno As Decimal
    Private TotalEstRestNoPeriodo As Decimal

    Private TotalRestituidoNoPeriodoR As Decimal
    Private TotalEstRestNoPeriodoR As Decimal


    Private TotalRestituidoNoDiaDed As Decimal
    Private TotalRestituidoNoPeriodoDed As Decimal
    Private TotalRestituidoNoAnoDed As Decimal
    Private TotalEstRestNoPeriodoDed As Decimal

    Private TotalArrecadadoFRDia As Decimal
    Private TotalArrecadadoFRPeriodo As Decimal
    Private TotalArrecadadoFRAno As Decimal
    Private TotalEstornadoFRPeriodo As Decimal

    Private DeducaoEstornadoMes As Decimal
    Private DeducaoArrecadadoDia As Decimal
    Private DeducaoArrecadadoMes As Decimal
    Private DeducaoArrecadadoAno As Decimal

    ''' <summary>
    ''' Short flag with a default of 0 until something assigns it.
    ''' </summary>
    Private locPrimeiraVez As Short

    Private locArrecadadoNoDia As Decimal
    Private locArrecadadoNoPeriodo As Decimal
    Private locArrecadadoNoAno As Decimal
    Private locArrecadadoLiqNoAno As Decimal
    Private locEstornadoNoPeriodo As Decimal



    Private locRestituidoNoDia As Decimal
    Private locRestituidoNoPeriodo As Decimal
    Private locRestituidoNoAno As Decimal
    Private locEstRestNoPeriodo As Decimal
    Private locRedutora As Short
    Private loccdRelatorio As Short
    Private locdsTitulo1 As String = ""
    Private locdsTitulo2 As String = ""

    ''' <summary>
    ''' Each new form builds its controls and the optOpcao array through the overridden
    ''' InitializeComponents.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        InitializeComponents()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        optOpcao = New VBLibrary.VB6ControlArray(Of SUControls.SUOptionButton)(New SUControls.SUOptionButton() {optOpcao_002, optOpcao_001, optOpcao_000})
        MyBase.ObjectIsInitializing = False
    End Sub

    'Descartar substituições de formulário para limpar a lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Try/Finally makes the base Dispose run even if disposing the components throws.
        Try
            ' components stays Nothing when the designer added no components, and disposing is
            ' False on the finalizer path, where managed objects are left alone.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
