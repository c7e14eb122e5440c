Namespace Global.Torravo.Financeira.Comum
    ''' <summary>
    ''' Base of the POCO entities; each one copies its own properties in Clone.
    ''' </summary>
    Public MustInherit Class Entity
        Implements ICloneable

        Public MustOverride Function Clone() As Object Implements ICloneable.Clone

    End Class
End Namespace
