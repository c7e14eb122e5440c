' Declares the public events of a user control built on SUControls.SUUserControl, so that a host
' form can react with Handles or AddHandler. Each event has its own delegate type, which sets the
' arguments its handlers get. In VB only code inside the declaring class, including its partial
' parts, can RaiseEvent them.
Imports Torravo.SU

Partial Public Class asGridPaginada
    Inherits SUControls.SUUserControl

    ''' <summary>
    ''' With no handler attached, raising any of these events does nothing.
    ''' </summary>
    Public Event CadastraNovo As CadastraNovoEventHandler
    Public Event Clique As CliqueEventHandler
    Public Event CliqueBotao As CliqueBotaoEventHandler
    Public Event DefineCorLinha As DefineCorLinhaEventHandler
    Public Event ExibeToolTip As ExibeToolTipEventHandler
    Public Event AtualizaValorTotal As AtualizaValorTotalEventHandler

    Public Event OcultaMenu As OcultaMenuEventHandler
    Public Event CliqueBotaoPersonalizado As CliqueBotaoPersonalizadoEventHandler

    ''' <summary>
    ''' Each TrueGrid event has its own delegate, so changing one signature affects only that
    ''' event's handlers.
    ''' </summary>
    Public Event TrueGridFetchToolTip As TrueGridFetchToolTipEventHandler

    Public Event TrueGridFetchAttributes As TrueGridFetchAttributesEventHandler
    Public Event TrueGridFetchAttributesExt As TrueGridFetchAttributesExtEventHandler
    Public Event TrueGridFetchPicture As TrueGridFetchPictureEventHandler
    Public Event TrueGridFetch As TrueGridFetchEventHandler
    Public Event TrueGridUnBoundFetch As TrueGridUnBoundFetchEventHandler
    Public Event TrueGridColumnChange As TrueGridColumnChangeEventHandler
    Public Event TrueGridTopRowChange As TrueGridTopRowChangeEventHandler
    Public Event TrueGridRowChange As TrueGridRowChangeEventHandler
    Public Event TrueGridWillCellChange As TrueGridWillCellChangeEventHandler
    Public Event TrueGridCellChange As TrueGridCellChangeEventHandler
    Public Event TrueGridValidateCell As TrueGridValidateCellEventHandler
    Public Event TrueGridClickButtonExt As TrueGridClickButtonExtEventHandler


End Class
