''' <summary>
''' The screens of this part that the main window and the other screens open by name: each is the
''' form's one default instance (My.Forms), created when first read; setting Nothing disposes it,
''' so the next read opens a new one.
''' </summary>
Friend Class Decimo3Forms

    Public Shared Property frmCalculo13 As frmCalculo13
        Get
            Return My.Forms.frmCalculo13
        End Get
        Set(ByVal value As frmCalculo13)
            My.Forms.frmCalculo13 = value
        End Set
    End Property

    Public Shared Property frmInstalacao13Salario As frmInstalacao13Salario
        Get
            Return My.Forms.frmInstalacao13Salario
        End Get
        Set(ByVal value As frmInstalacao13Salario)
            My.Forms.frmInstalacao13Salario = value
        End Set
    End Property

    Public Shared Property frmManutencao13S As frmManutencao13S
        Get
            Return My.Forms.frmManutencao13S
        End Get
        Set(ByVal value As frmManutencao13S)
            My.Forms.frmManutencao13S = value
        End Set
    End Property

    Public Shared Property frmProgramacao13Salario As frmProgramacao13Salario
        Get
            Return My.Forms.frmProgramacao13Salario
        End Get
        Set(ByVal value As frmProgramacao13Salario)
            My.Forms.frmProgramacao13Salario = value
        End Set
    End Property

End Class
