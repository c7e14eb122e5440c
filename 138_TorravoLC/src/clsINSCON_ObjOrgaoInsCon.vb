''' <summary>
''' Links an agency-organisation record (ID) to the agency's ID_Orgao and its full agency object.
''' </summary>
Public Class clsINSCON_ObjOrgaoInsCon

    Private glfID As Integer
    Private glfID_Orgao As Integer
    Private glfObjOrgao As clsINSCON_ObjOrgao

    Public Sub New(ByVal pID As Integer, ByVal pID_Orgao As Integer, ByVal pObjOrgao As clsINSCON_ObjOrgao)
        MyBase.New()
        glfID = pID
        glfID_Orgao = pID_Orgao
        glfObjOrgao = pObjOrgao
    End Sub

    ''' <summary>
    ''' This constructor leaves ObjOrgao as Nothing. It must be assigned before Equals is called.
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub


    ''' <summary>
    ''' Propriedade que retorna o ID do Orgao, tendo como base o
    ''' relacionamento de Orgao X Organização
    ''' </summary>
    Public Property ID() As Integer
        Get
            ID = glfID
        End Get
        Set(ByVal value As Integer)
            glfID = value
        End Set
    End Property

    ''' <summary>
    ''' Propriedade que retorna o ID do Orgao, tendo como base
    ''' o relacionamento com a tabela Orgao X Organização
    ''' </summary>
    Public Property ID_Orgao() As Integer
        Get
            ID_Orgao = glfID_Orgao
        End Get
        Set(ByVal value As Integer)
            glfID_Orgao = value
        End Set
    End Property

    Public Property ObjOrgao() As clsINSCON_ObjOrgao
        Get
            ObjOrgao = glfObjOrgao
        End Get
        Set(ByVal value As clsINSCON_ObjOrgao)
            glfObjOrgao = value
        End Set
    End Property

    ''' <summary>
    ''' Função criada para classificar como "Equals" do
    ''' objeto Orgao
    ''' </summary>
    Public Function Equals(ByVal pAno As Int16, ByVal pCodigoReduzido As Integer) As Boolean
        ' Matches on the agency's year and reduced code only; ID and ID_Orgao are ignored. Both
        ' comparisons are always evaluated.
        Equals = glfObjOrgao.Ano = pAno And glfObjOrgao.CodigoReduzido = pCodigoReduzido
    End Function

End Class
