' Defines two nested data carriers. One identifies a contract by id, UG, year and number. The
' other repeats those four fields and adds an amendment id and number. Each constructor copies
' every argument into the matching auto-property, so an object is fully set as soon as it is
' built.
Option Strict Off

Public Class clsFENRETEC_AlteraCancelaViewModel

    Public Class clsFENRETEC_AlteraCancelaContrato
        ''' <summary>
        ''' ugContrato and anoContrato arrive as Int16 and are stored in Short properties, which are
        ''' the same 16-bit type, so no conversion or overflow happens here.
        ''' </summary>
        Public Sub New(idContrato As Integer, ugContrato As Int16, anoContrato As Int16, numeroContrato As Int32)
            Me.idContrato = idContrato
            Me.ugContrato = ugContrato
            Me.anoContrato = anoContrato
            Me.numeroContrato = numeroContrato
        End Sub

        Public Property idContrato As Integer
        Public Property ugContrato As Short
        Public Property anoContrato As Short
        Public Property numeroContrato As Integer

    End Class

    Public Class clsFENRETEC_AlteraCancelaTermoAditivo
        ''' <summary>
        ''' The contract fields are repeated here rather than inherited from the class above, so a
        ''' change to the contract key must be made in both classes.
        ''' </summary>
        Public Sub New(idContrato As Integer, ugContrato As Int16, anoContrato As Int16, numeroContrato As Int32, idTermoAditivo As Int32, numeroTermoAditivo As Int32)
            Me.idContrato = idContrato
            Me.ugContrato = ugContrato
            Me.anoContrato = anoContrato
            Me.numeroContrato = numeroContrato
            Me.idTermoAditivo = idTermoAditivo
            Me.numeroTermoAditivo = numeroTermoAditivo
        End Sub

        Public Property idContrato As Integer
        Public Property ugContrato As Short
        Public Property anoContrato As Short
        Public Property numeroContrato As Integer
        Public Property idTermoAditivo As Integer
        Public Property numeroTermoAditivo As Integer

    End Class

End Class
