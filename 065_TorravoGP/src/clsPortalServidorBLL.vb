''' <summary>
''' Resolves the portal instance a company belongs to and the companies sharing that instance, using
''' clsPortalServidorDAL. Inicializa stores the company code, loads InstanciaID and InstanciaNome,
''' then loads empresas for that instance. That order is required because the company query uses the
''' ID the first step sets. Inicializa returns False when either lookup finds no row.
''' </summary>
Public Class clsPortalServidorBLL

    Private glfInstanciaID As Double
    Private glfInstanciaNome As String = ""
    Private glfcdEmpresa As Short
    Private glfEmpresas As SULibrary.clsContainer


    Public Property InstanciaID() As Double
        Get
            InstanciaID = glfInstanciaID
        End Get
        Set(ByVal Value As Double)
            glfInstanciaID = Value
        End Set
    End Property

    Public Property InstanciaNome() As String
        Get
            InstanciaNome = glfInstanciaNome
        End Get
        Set(ByVal Value As String)
            glfInstanciaNome = Value
        End Set
    End Property

    Public Property Empresa() As Short
        Get
            Empresa = glfcdEmpresa
        End Get
        Set(ByVal Value As Short)
            glfcdEmpresa = Value
        End Set
    End Property

    Public Property empresas() As SULibrary.clsContainer
        Get
            empresas = glfEmpresas
        End Get
        Set(ByVal Value As SULibrary.clsContainer)
            glfEmpresas = Value
        End Set
    End Property

    Public Function Inicializa(ByVal parEmpresa As Short) As Boolean

        Me.Empresa = parEmpresa

        If Not zzzObtemInstancia Then
            Inicializa = False : Exit Function
        End If

        If Not zzzObtemEmpresas() Then
            Inicializa = False : Exit Function
        End If

        Inicializa = True

    End Function

    ''' <summary>
    ''' Queries by Torravo.GP.modComum.glbCdEmpresa, not by the Empresa property, and uses the first
    ''' row; the ID is read as currency and converted to Double. With no row, the instance fields
    ''' are zeroed and the call fails.
    ''' </summary>
    Private Function zzzObtemInstancia() As Boolean

        Dim lDaoPortalServidor As New clsPortalServidorDAL
        Dim lobjInstancia As SULibrary.clsContainer

        lobjInstancia = lDaoPortalServidor.ObtemInstancia(Torravo.GP.modComum.glbCdEmpresa)

        If Not lobjInstancia.EOF Then
            Me.InstanciaID = CDbl(lobjInstancia.FieldByName("ID").AsCurrency)
            Me.InstanciaNome = lobjInstancia.FieldByName("NM_INSTANCIA").AsString

            zzzObtemInstancia = True
        Else
            Me.InstanciaID = 0 : Me.InstanciaNome = ""
            zzzObtemInstancia = False
        End If

    End Function

    ''' <summary>
    ''' When the instance has no companies, the previous empresas container is kept.
    ''' </summary>
    Private Function zzzObtemEmpresas() As Boolean

        Dim lDaoPortalServidor As New clsPortalServidorDAL
        Dim lobjEmpresas As SULibrary.clsContainer

        lobjEmpresas = lDaoPortalServidor.ObtemEmpresas(Me.InstanciaID)

        If Not lobjEmpresas.EOF Then
            Me.empresas = lobjEmpresas
            zzzObtemEmpresas = True
        Else
            zzzObtemEmpresas = False
        End If

    End Function

End Class
