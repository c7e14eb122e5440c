' Keeps one shared form instance per eSocial screen and exposes each through a shared property.
' Each property's getter passes its own private shared field to VB6SpecialMethods.AutoNewForm6 and
' returns what that call yields, and its setter writes the field directly. Because the fields are
' Shared, every caller in the application sees the same stored reference. The properties do not
' depend on one another or on any call order.
Imports VBLibrary

''' <summary>
''' Only shared members are declared here, so callers reach the forms by class name, as in
''' eSocialForms.frmeSocialRubrica.
''' </summary>
Public Class eSocialForms
    ''' <summary>
    ''' Each field backs exactly one property below, and only that property's getter and setter
    ''' touch it.
    ''' </summary>
    Private Shared frmeSocialAgrupamentoEmpresa_lazy As frmeSocialAgrupamentoEmpresa
    Private Shared frmeSocialAmbiente_lazy As frmeSocialAmbiente
    Private Shared frmeSocialCargaInicial_lazy As frmeSocialCargaInicial
    Private Shared frmeSocialCertificadoDigital_lazy As frmeSocialCertificadoDigital
    Private Shared frmeSocialDiagnosticoParametros_lazy As frmeSocialDiagnosticoParametros
    Private Shared frmeSocialEventoPeriodico_lazy As frmeSocialEventoPeriodico
    Private Shared frmeSocialExtrator_log_lazy As frmeSocialExtrator_log
    Private Shared frmeSocialQualificacaoCadastralGera_lazy As frmeSocialQualificacaoCadastralGera
    Private Shared frmeSocialQualificacaoCadastralRetorno_lazy As frmeSocialQualificacaoCadastralRetorno
    Private Shared frmeSocialRubrica_lazy As frmeSocialRubrica
    Private Shared frmeSocialRubricaBaseLegal_lazy As frmeSocialRubricaBaseLegal
    Private Shared frmExcluirEventosProducaoRestrita_lazy As frmExcluirEventosProducaoRestrita

    ''' <summary>
    ''' To add a screen, declare a new _lazy field and a property of this shape. The getter must
    ''' pass its own field, or two properties would share one instance.
    ''' </summary>
    Public Shared Property frmeSocialAgrupamentoEmpresa() As frmeSocialAgrupamentoEmpresa
        Get
            ' The stored field, even when it is Nothing, is handed to AutoNewForm6 on every read,
            ' so no read bypasses that call.
            Return VB6SpecialMethods.AutoNewForm6(Of frmeSocialAgrupamentoEmpresa)(frmeSocialAgrupamentoEmpresa_lazy)
        End Get
        Set(ByVal value As frmeSocialAgrupamentoEmpresa)
            ' This is a plain assignment: the previously stored form is neither closed nor
            ' disposed here. Assigning Nothing empties the field that the next read passes to
            ' AutoNewForm6.
            frmeSocialAgrupamentoEmpresa_lazy = value
        End Set
    End Property

    Public Shared Property frmeSocialAmbiente() As frmeSocialAmbiente
        Get
            Return VB6SpecialMethods.AutoNewForm6(Of frmeSocialAmbiente)(frmeSocialAmbiente_lazy)
        End Get
        Set(ByVal value As frmeSocialAmbiente)
            frmeSocialAmbiente_lazy = value
        End Set
    End Property

    Public Shared Property frmeSocialCargaInicial() As frmeSocialCargaInicial
        Get
            Return VB6SpecialMethods.AutoNewForm6(Of frmeSocialCargaInicial)(frmeSocialCargaInicial_lazy)
        End Get
        Set(ByVal value As frmeSocialCargaInicial)
            frmeSocialCargaInicial_lazy = value
        End Set
    End Property

    Public Shared Property frmeSocialCertificadoDigital() As frmeSocialCertificadoDigital
        Get
            Return VB6SpecialMethods.AutoNewForm6(Of frmeSocialCertificadoDigital)(frmeSocialCertificadoDigital_lazy)
        End Get
        Set(ByVal value As frmeSocialCertificadoDigital)
            frmeSocialCertificadoDigital_lazy = value
        End Set
    End Property

    Public Shared Property frmeSocialDiagnosticoParametros() As frmeSocialDiagnosticoParametros
        Get
            Return VB6SpecialMethods.AutoNewForm6(Of frmeSocialDiagnosticoParametros)(frmeSocialDiagnosticoParametros_lazy)
        End Get
        Set(ByVal value As frmeSocialDiagnosticoParametros)
            frmeSocialDiagnosticoParametros_lazy = value
        End Set
    End Property

    Public Shared Property frmeSocialEventoPeriodico() As frmeSocialEventoPeriodico
        Get
            Return VB6SpecialMethods.AutoNewForm6(Of frmeSocialEventoPeriodico)(frmeSocialEventoPeriodico_lazy)
        End Get
        Set(ByVal value As frmeSocialEventoPeriodico)
            frmeSocialEventoPeriodico_lazy = value
        End Set
    End Property

    ''' <summary>
    ''' The property keeps the underscore of the form type frmeSocialExtrator_log, so callers must
    ''' spell it the same way.
    ''' </summary>
    Public Shared Property frmeSocialExtrator_log() As frmeSocialExtrator_log
        Get
            Return VB6SpecialMethods.AutoNewForm6(Of frmeSocialExtrator_log)(frmeSocialExtrator_log_lazy)
        End Get
        Set(ByVal value As frmeSocialExtrator_log)
            frmeSocialExtrator_log_lazy = value
        End Set
    End Property

    Public Shared Property frmeSocialQualificacaoCadastralGera() As frmeSocialQualificacaoCadastralGera
        Get
            Return VB6SpecialMethods.AutoNewForm6(Of frmeSocialQualificacaoCadastralGera)(frmeSocialQualificacaoCadastralGera_lazy)
        End Get
        Set(ByVal value As frmeSocialQualificacaoCadastralGera)
            frmeSocialQualificacaoCadastralGera_lazy = value
        End Set
    End Property

    Public Shared Property frmeSocialQualificacaoCadastralRetorno() As frmeSocialQualificacaoCadastralRetorno
        Get
            Return VB6SpecialMethods.AutoNewForm6(Of frmeSocialQualificacaoCadastralRetorno)(frmeSocialQualificacaoCadastralRetorno_lazy)
        End Get
        Set(ByVal value As frmeSocialQualificacaoCadastralRetorno)
            frmeSocialQualificacaoCadastralRetorno_lazy = value
        End Set
    End Property

    ''' <summary>
    ''' Setting this property affects only its own field, so frmeSocialRubrica and
    ''' frmeSocialRubricaBaseLegal stay separate instances.
    ''' </summary>
    Public Shared Property frmeSocialRubrica() As frmeSocialRubrica
        Get
            Return VB6SpecialMethods.AutoNewForm6(Of frmeSocialRubrica)(frmeSocialRubrica_lazy)
        End Get
        Set(ByVal value As frmeSocialRubrica)
            frmeSocialRubrica_lazy = value
        End Set
    End Property

    Public Shared Property frmeSocialRubricaBaseLegal() As frmeSocialRubricaBaseLegal
        Get
            Return VB6SpecialMethods.AutoNewForm6(Of frmeSocialRubricaBaseLegal)(frmeSocialRubricaBaseLegal_lazy)
        End Get
        Set(ByVal value As frmeSocialRubricaBaseLegal)
            frmeSocialRubricaBaseLegal_lazy = value
        End Set
    End Property

    ''' <summary>
    ''' Unlike the others, this name does not start with frmeSocial, but it follows the same
    ''' field-and-property pattern.
    ''' </summary>
    Public Shared Property frmExcluirEventosProducaoRestrita() As frmExcluirEventosProducaoRestrita
        Get
            Return VB6SpecialMethods.AutoNewForm6(Of frmExcluirEventosProducaoRestrita)(frmExcluirEventosProducaoRestrita_lazy)
        End Get
        Set(ByVal value As frmExcluirEventosProducaoRestrita)
            frmExcluirEventosProducaoRestrita_lazy = value
        End Set
    End Property
End Class
