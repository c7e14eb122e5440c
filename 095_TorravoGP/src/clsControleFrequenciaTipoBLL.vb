' Holds rows of CONTROLE_FREQUENCIA_TIPO in glfDados, loaded through clsControleFrequenciaTipoDAL,
' and exposes ID, DS_TIPO and IN_BLOQUEIA_PGTO of the current row as properties. The constructor
' loads ID 0 so that glfDados is set before any property is read; Obtem and ObtemTodos later
' replace it.
Option Explicit On
Friend Class clsControleFrequenciaTipoBLL
    Private glfControleFrequenciaTipoDAL As New clsControleFrequenciaTipoDAL
    Public glfDados As SULibrary.clsContainer
    Private glfErro As String = ""

    Function TemErro() As Boolean

        If glfErro <> "" Then
            TemErro = True
        Else
            TemErro = False
        End If
    End Function
    Function ObtemErro() As String
        ObtemErro = glfErro
    End Function

    Private Sub Class_Initialize_VB6()
        Inicializa()
    End Sub

    Private Function Inicializa() As Boolean

        glfErro = ""

        Inicializa = False

        ' The DAL returns Nothing when the load fails, which leaves glfDados as Nothing and the
        ' properties unusable until a later load succeeds.
        glfDados = glfControleFrequenciaTipoDAL.Obtem(0)

        If glfControleFrequenciaTipoDAL.TemErro Then
            glfErro = glfControleFrequenciaTipoDAL.ObtemErro
            Inicializa = False
            Exit Function
        End If

        Inicializa = True

    End Function

    ''' <summary>
    ''' These properties read and write the container's current row, so after ObtemTodos they follow
    ''' whichever row the container is positioned on.
    ''' </summary>
    Property ID() As Double
        Get
            ID = glfDados.FieldByName("ID").AsDouble
        End Get
        Set(ByVal vNewValue As Double)
            glfDados.FieldByName("ID").AsDouble = vNewValue
        End Set
    End Property

    Property DS_TIPO() As String
        Get
            DS_TIPO = glfDados.FieldByName("DS_TIPO").AsString
        End Get
        Set(ByVal vNewValue As String)
            glfDados.FieldByName("DS_TIPO").AsString = vNewValue
        End Set
    End Property

    Property IN_BLOQUEIA_PGTO() As Int16
        Get
            IN_BLOQUEIA_PGTO = glfDados.FieldByName("IN_BLOQUEIA_PGTO").AsInteger
        End Get
        Set(ByVal vNewValue As Int16)
            glfDados.FieldByName("IN_BLOQUEIA_PGTO").AsInteger = vNewValue
        End Set
    End Property

    ''' <summary>
    ''' Returns False and copies the DAL's error text when the load fails; check the result before
    ''' reading any property.
    ''' </summary>
    Function Obtem(parID As Double) As Boolean
        Obtem = False

        glfDados = glfControleFrequenciaTipoDAL.Obtem(parID)

        If glfControleFrequenciaTipoDAL.TemErro Then
            glfErro = glfControleFrequenciaTipoDAL.ObtemErro
            Obtem = False
            Exit Function
        End If

        Obtem = True
    End Function

    Function ObtemTodos() As Boolean
        ObtemTodos = False

        glfDados = glfControleFrequenciaTipoDAL.ObtemTodos()

        If glfControleFrequenciaTipoDAL.TemErro Then
            glfErro = glfControleFrequenciaTipoDAL.ObtemErro
            ObtemTodos = False
            Exit Function
        End If

        ObtemTodos = True
    End Function

    Public Sub New()

        Class_Initialize_VB6()
    End Sub
End Class
