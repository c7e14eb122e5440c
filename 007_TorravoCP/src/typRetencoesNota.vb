' Holds one retention entry of a note. The account, account code and history code are fixed-length
' strings of 1, 6 and 3 characters.
Imports VBLibrary

Friend Structure typRetencoesNota
    Implements ICloneable

    Public idContaContabil As VB6FixedString
    Public cdContaContabil As VB6FixedString
    Public vlRetencao As String
    Public cdHistPadrao As VB6FixedString
    Public dsComplHistorico As String
    Public dtPrevisaoVencimento As Date

    ''' <summary>
    ''' The flag is unused. A structure cannot declare a parameterless Sub New, so this constructor
    ''' exists to size the fixed strings.
    ''' </summary>
    Public Sub New(ByVal dummyArg As Boolean)
        InitializeUDT()
    End Sub

    Public Sub InitializeUDT()
        idContaContabil = New VB6FixedString(1)
        cdContaContabil = New VB6FixedString(6)
        cdHistPadrao = New VB6FixedString(3)
    End Sub

    Public Function Clone() As typRetencoesNota
        ' Strings will be handled correctly by the copy
        Clone = Me

        ' Assigning Me copies the fields. Each VB6FixedString is then replaced by its own Clone.
        Clone.idContaContabil = Me.idContaContabil.Clone
        Clone.cdContaContabil = Me.cdContaContabil.Clone
        Clone.cdHistPadrao = Me.cdHistPadrao.Clone

    End Function
    Private Function ICloneable_Clone() As Object Implements ICloneable.Clone
        Return Me.Clone()
    End Function
End Structure
