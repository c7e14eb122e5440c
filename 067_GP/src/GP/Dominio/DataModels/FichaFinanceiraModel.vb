' Mutable record with change tracking. CalcularHash stores a snapshot key from
' MD5HashGenerator.GenerateKey, and Modificado recomputes that key and compares it with the
' snapshot. The copy constructor and Clone copy every property together with the stored key, so a
' copy is checked against the source's snapshot. CalcularHash must run before Modificado can
' report any change.
Imports GP.Dominio.ExtensionMethods

Namespace GP.Dominio.DataModels
Public Class FichaFinanceiraModel

    Implements ICloneable

    Public Property cdMatricula As Integer
    Public Property sqContrato As Integer
    Public Property dtCompetencia As DateTime
    Public Property tpCalculo As Integer
    Public Property sqHabilitacao As Integer
    Public Property cdVerba As Integer
    Public Property dsAbreviada As String
    Public Property tpCategoria As String
    Public Property inRetificacao As String
    Public Property dtPagamento As DateTime
    Public Property vlComplemento As String
    Public Property vlBaseCalculo As Decimal
    Public Property vlIntegral As Decimal
    Public Property vlMensal As Decimal
    Public Property qtIntegral As Decimal
    Public Property qtMensal As Decimal
    Public Property inGerado As String
    Public Property vlAuxiliar As Decimal
    Public Property qtHorasIntegral As Decimal
    Public Property qtHorasMensal As Decimal
    Public Property InHabilitadoMovto As String
    Public Property vlMedia As Decimal
    Public Property MemoriaCalculo As String
    ''' <summary>
    ''' Snapshot key kept in the backing field _hash. It stays unset until CalcularHash or the copy
    ''' constructor assigns it, and callers cannot set it directly.
    ''' </summary>
    Public ReadOnly Property Hash As String

    Public Sub CalcularHash()

        _hash = MD5HashGenerator.GenerateKey(Me)

    End Sub

    Public Function Modificado() As Boolean

        ' With no snapshot yet, the object counts as unmodified, so an instance never passed
        ' through CalcularHash returns False.
        If String.IsNullOrEmpty(_hash) Then

            Return False

        End If

        ' The key is regenerated on every call, so each check costs a full key generation over the
        ' object.
        Return MD5HashGenerator.GenerateKey(Me) <> _hash

    End Function

    Public Sub New()

    End Sub

    Public Sub New(objToClone As FichaFinanceiraModel)

        cdMatricula = objToClone.cdMatricula
        sqContrato = objToClone.sqContrato
        dtCompetencia = objToClone.dtCompetencia
        tpCalculo = objToClone.tpCalculo
        sqHabilitacao = objToClone.sqHabilitacao
        cdVerba = objToClone.cdVerba
        dsAbreviada = objToClone.dsAbreviada
        tpCategoria = objToClone.tpCategoria
        inRetificacao = objToClone.inRetificacao
        dtPagamento = objToClone.dtPagamento
        vlComplemento = objToClone.vlComplemento
        vlBaseCalculo = objToClone.vlBaseCalculo
        vlIntegral = objToClone.vlIntegral
        vlMensal = objToClone.vlMensal
        qtIntegral = objToClone.qtIntegral
        qtMensal = objToClone.qtMensal
        inGerado = objToClone.inGerado
        vlAuxiliar = objToClone.vlAuxiliar
        qtHorasIntegral = objToClone.qtHorasIntegral
        qtHorasMensal = objToClone.qtHorasMensal
        InHabilitadoMovto = objToClone.InHabilitadoMovto
        vlMedia = objToClone.vlMedia
        MemoriaCalculo = objToClone.MemoriaCalculo
        ' Copying the stored key means the copy is compared against the source's snapshot, not
        ' against its own state at copy time.
        _hash = objToClone.Hash

    End Sub

    ''' <summary>
    ''' Delegates to the copy constructor, so the hash snapshot travels with the clone.
    ''' </summary>
    Public Function Clone() As Object Implements ICloneable.Clone

        Return New FichaFinanceiraModel(Me)

    End Function

End Class
End Namespace
