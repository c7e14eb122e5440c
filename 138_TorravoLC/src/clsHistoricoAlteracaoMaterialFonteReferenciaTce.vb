' Holds one change entry as plain get/set properties. It records the entry id and the changed
' record's id, a change date, a sequence number, a material description, a unit code and
' abbreviation, a justification, and a user code and name. The full constructor fills eight of
' these ten values. The unit abbreviation and the user name are set only through their properties.
Imports SULibrary

Public Class clsHistoricoAlteracaoMaterialFonteReferenciaTce
    Public Property Id() As Integer
        Get
            Return _Id
        End Get
        Set
            _Id = Value
        End Set
    End Property
    Private _Id As Integer

    Public Property IdMaterialFonteReferenciaTce() As Integer
        Get
            Return _IdMaterialFonteReferenciaTce
        End Get
        Set
            _IdMaterialFonteReferenciaTce = Value
        End Set
    End Property
    Private _IdMaterialFonteReferenciaTce As Integer

    ''' <summary>
    ''' Date isn't nullable, so an object built with the empty constructor reports Date.MinValue
    ''' here until a date is assigned.
    ''' </summary>
    Public Property DataAlteracao() As Date
        Get
            Return _DataAlteracao
        End Get
        Set
            _DataAlteracao = Value
        End Set
    End Property
    Private _DataAlteracao As Date

    Public Property NumeroSequencia() As Integer
        Get
            Return _NumeroSequencia
        End Get
        Set
            _NumeroSequencia = Value
        End Set
    End Property
    Private _NumeroSequencia As Integer

    Public Property DescricaoMaterial() As String
        Get
            Return _DescricaoMaterial
        End Get
        Set
            _DescricaoMaterial = Value
        End Set
    End Property
    Private _DescricaoMaterial As String

    Public Property CodigoUnidadeMedida() As Integer
        Get
            Return _CodigoUnidadeMedida
        End Get
        Set
            _CodigoUnidadeMedida = Value
        End Set
    End Property
    Private _CodigoUnidadeMedida As Integer

    ''' <summary>
    ''' Not tied to CodigoUnidadeMedida: changing the code doesn't update this abbreviation, so the
    ''' caller must keep the two consistent.
    ''' </summary>
    Public Property SiglaUnidadeMedida() As String
        Get
            Return _SiglaUnidadeMedida
        End Get
        Set
            _SiglaUnidadeMedida = Value
        End Set
    End Property
    Private _SiglaUnidadeMedida As String

    Public Property DescricaoJustificativa() As String
        Get
            Return _DescricaoJustificativa
        End Get
        Set
            _DescricaoJustificativa = Value
        End Set
    End Property
    Private _DescricaoJustificativa As String

    Public Property CodigoUsuario() As Integer
        Get
            Return _CodigoUsuario
        End Get
        Set
            _CodigoUsuario = Value
        End Set
    End Property
    Private _CodigoUsuario As Integer

    ''' <summary>
    ''' Likewise independent of CodigoUsuario, and never set by either constructor.
    ''' </summary>
    Public Property NomeUsuario() As String
        Get
            Return _NomeUsuario
        End Get
        Set
            _NomeUsuario = Value
        End Set
    End Property
    Private _NomeUsuario As String

    ''' <summary>
    ''' Leaves numbers at 0, strings at Nothing and the date at Date.MinValue.
    ''' </summary>
    Public Sub New()

    End Sub

    ''' <summary>
    ''' Arguments follow the property order but skip the abbreviation and the user name, which stay
    ''' Nothing.
    ''' </summary>
    Public Sub New(ByVal pId As Integer, ByVal pIdMaterialFonteReferenciaTce As Integer, ByVal pDataAlteracao As Date, ByVal pNumeroSequencia As Integer, ByVal pDescricaoMaterial As String,
                   ByVal pCodigoUnidadeMedida As Integer, ByVal pDescricaoJustificativa As String, ByVal pCodigoUsuario As Integer)

        Id = pId
        IdMaterialFonteReferenciaTce = pIdMaterialFonteReferenciaTce
        DataAlteracao = pDataAlteracao
        NumeroSequencia = pNumeroSequencia
        DescricaoMaterial = pDescricaoMaterial
        CodigoUnidadeMedida = pCodigoUnidadeMedida
        DescricaoJustificativa = pDescricaoJustificativa
        CodigoUsuario = pCodigoUsuario

    End Sub
End Class
