' Partial form deriving from frmBase that holds an array of initial grid rows and receives events
' from a grid object, a queue object, the mskdtCompetencia control and the button bar. Each
' handler is bound through a Handles clause, so it only fires while the matching WithEvents field
' or control keeps its name.
Imports SULibrary.Sistema
Imports Torravo.GP.VBExtensions
Imports GARMETIX.eSocial.eSocialFila
Imports GARMETIX.eSocial.Infra.Util
Imports SULibrary
''' <exclude />
Partial Public Class frmeSocialEventoPeriodico
    Inherits frmBase

    Friend Structure typGridInicial

        Dim cdbaseLegal As String

    End Structure

    ''' <summary>
    ''' Dynamic array with no bounds until ReDim, so reading it before then gives Nothing.
    ''' </summary>
    Dim glfGridInicial() As typGridInicial


    Private WithEvents glfGrid As clsGridData

    ''' <summary>
    ''' Raises Notifica with a status string, which glfFila_Notifica handles.
    ''' </summary>
    Private WithEvents glfFila As clsDLLeSocialFila

    ''' <summary>
    ''' Returns an empty string for any arguments; with no As clause, the declared return type is
    ''' Object.
    ''' </summary>
    Private Function DatadeEnvio(parDB As String, parData As String)

        Return ""

    End Function

    Private Sub EnviaFilaeSocial()


    End Sub

    Private Function EhEmpresaAgrupadora() As Boolean


    End Function

    Private Sub HabilitaEnvio()
    End Sub

    Private Sub InicializaCampos()
    End Sub

    Private Function CalculoFechado(parDB As String, parData As String) As Boolean

    End Function

    Private Function RegistroFolhaMensal(parDB As String, parData As String) As String

    End Function

    Private Function Registro13S(parDB As String, parData As String) As String

    End Function

    Private Sub InicializaGrade()

    End Sub

    Private Sub glfFila_Notifica(parStatus As String) Handles glfFila.Notifica


    End Sub

    Private Sub mskdtCompetencia_ButtonClick() Handles mskdtCompetencia.ButtonClick


    End Sub


    Private Sub mskdtCompetencia_Leave() Handles mskdtCompetencia.Leave


    End Sub


    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa


    End Sub


    Private Sub Form_Load()


    End Sub

    Private Sub sbbButtonBar_OutrosEventos(parEvento As String) Handles sbbButtonBar.OutrosEventos


    End Sub


End Class
