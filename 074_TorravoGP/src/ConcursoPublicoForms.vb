' Gives the rest of the program one shared instance of each of six contest forms, held in private
' shared fields behind shared properties. Each getter hands its backing field to
' VB6SpecialMethods.AutoNewForm6 and returns what that call yields. Each setter only stores the
' given value. The next read then goes through AutoNewForm6 again with whatever is held, so
' callers that replace or clear a form affect every later reader of that property.
Imports VBLibrary

Friend Class ConcursoPublicoForms
	
    ''' <summary>
    ''' Backing field shared by every caller of the property below. It is only written through the
    ''' setter, so all reads and writes of this form go through one slot.
    ''' </summary>
    Private Shared frmConcurso_lazy As frmConcurso
    
    Public Shared Property frmConcurso As frmConcurso
        
        Get
            ' The same getter pattern repeats for each of the six forms, differing only in the
            ' field passed to AutoNewForm6.
            Return VB6SpecialMethods.AutoNewForm6(frmConcurso_lazy)
        End Get
        
        Set (ByVal value As frmConcurso)
            frmConcurso_lazy = value
        End Set
        
    End Property
	
    Private Shared frmConcursoClassificacao_lazy As frmConcursoClassificacao
    
    Public Shared Property frmConcursoClassificacao As frmConcursoClassificacao
        
        Get
            Return VB6SpecialMethods.AutoNewForm6(frmConcursoClassificacao_lazy)
        End Get
        
        Set (ByVal value As frmConcursoClassificacao)
            frmConcursoClassificacao_lazy = value
        End Set
        
    End Property
	
    Private Shared frmConcursoFuncionario_lazy As frmConcursoFuncionario
    
    Public Shared Property frmConcursoFuncionario As frmConcursoFuncionario
        
        Get
            Return VB6SpecialMethods.AutoNewForm6(frmConcursoFuncionario_lazy)
        End Get
        
        Set (ByVal value As frmConcursoFuncionario)
            frmConcursoFuncionario_lazy = value
        End Set
        
    End Property
	
    Private Shared frmConcursoImportacao_lazy As frmConcursoImportacao
    
    Public Shared Property frmConcursoImportacao As frmConcursoImportacao
        
        Get
            Return VB6SpecialMethods.AutoNewForm6(frmConcursoImportacao_lazy)
        End Get
        
        Set (ByVal value As frmConcursoImportacao)
            frmConcursoImportacao_lazy = value
        End Set
        
    End Property
	
    Private Shared frmConcursoLocalPublicacao_lazy As frmConcursoLocalPublicacao
    
    Public Shared Property frmConcursoLocalPublicacao As frmConcursoLocalPublicacao
        
        Get
            Return VB6SpecialMethods.AutoNewForm6(frmConcursoLocalPublicacao_lazy)
        End Get
        
        Set (ByVal value As frmConcursoLocalPublicacao)
            frmConcursoLocalPublicacao_lazy = value
        End Set
        
    End Property
	
    Private Shared frmConcursoTipoProva_lazy As frmConcursoTipoProva
    
    Public Shared Property frmConcursoTipoProva As frmConcursoTipoProva
        
        Get
            Return VB6SpecialMethods.AutoNewForm6(frmConcursoTipoProva_lazy)
        End Get
        
        Set (ByVal value As frmConcursoTipoProva)
            frmConcursoTipoProva_lazy = value
        End Set
        
    End Property
	
	
End Class
