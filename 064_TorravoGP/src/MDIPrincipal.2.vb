' Declares, in one part of the partial class deriving from GPMdiForm, a set of SUMenu menu-item
' fields that any part of this class can attach event handlers to. The imports at the top of the
' file apply only to code in this file, not to the other parts of the class.
#Region "Imports"
Imports VB = Microsoft.VisualBasic
Imports System.Data.SqlClient

Imports SulLibrary
Imports Microsoft.Win32

Imports GP.Dominio
Imports GP.Dominio.Helper
Imports GP.DAO
Imports GP.DAO.Interfaces

Imports GP.Dominio.Constantes

Imports GP.Global

#End Region

Partial Friend Class mdiPrincipal
    Inherits GPMdiForm

    ''' <summary>
    ''' WithEvents lets any part of this partial class handle a field's events through a Handles
    ''' clause. Assigning a new instance to the field moves those handlers from the old object to
    ''' the new one. While a field is still Nothing, its handlers never run.
    ''' </summary>
    Public WithEvents menuEspecifico0 As SUControls.SUMenu
    Public WithEvents menuEspecifico1 As SUControls.SUMenu
    Public WithEvents menuEspecificoE As SUControls.SUMenu
    Public WithEvents menuGeradorP As SUControls.SUMenu
    Public WithEvents menuAcertoDeCampos As SUControls.SUMenu
    Public WithEvents menuFD As SUControls.SUMenu
    Public WithEvents MenuSeguroDesemprego As SUControls.SUMenu
    Public WithEvents menuDoc_oficio As SUControls.SUMenu
    Public WithEvents menuCamp_Financ As SUControls.SUMenu
    Public WithEvents menuDocInformado As SUControls.SUMenu
    Public WithEvents menuFormatacaoDoc As SUControls.SUMenu
    Public WithEvents menuImpressaoDoc As SUControls.SUMenu
    Public WithEvents MenuAtoLegal As SUControls.SUMenu
    Public WithEvents MenuPA As SUControls.SUMenu
    ''' <summary>
    ''' These fields are Public, so other code in the same assembly can read or replace them.
    ''' Because the class is Friend, code outside the assembly cannot reach them.
    ''' </summary>
    Public WithEvents menuAtosLegaisT As SUControls.SUMenu
    Public WithEvents menuAtosLegaisTT As SUControls.SUMenu
    Public WithEvents menuAtosLegaisTA As SUControls.SUMenu
    Public WithEvents menuAtosLegaisTD As SUControls.SUMenu
    Public WithEvents menuAtosLegaisTL As SUControls.SUMenu
    Public WithEvents menuAtosLegaisTP As SUControls.SUMenu
    Public WithEvents menuAtosLegaisTE As SUControls.SUMenu
    Public WithEvents menuAtosLegaisND As SUControls.SUMenu
    Public WithEvents menuAtosLegaisD As SUControls.SUMenu
    Public WithEvents menuAtosLegaisG As SUControls.SUMenu
    Public WithEvents menuAtosLegaisGL As SUControls.SUMenu
    Public WithEvents menuAtosLegaisGI As SUControls.SUMenu
    Public WithEvents menuAtosLegaisGM As SUControls.SUMenu
    Public WithEvents menuAtosLegaisL As SUControls.SUMenu
    Public WithEvents menuAtosLegaisLC As SUControls.SUMenu
    Public WithEvents menuAtosLegaisLP As SUControls.SUMenu
    Public WithEvents menuAtosLegaisII As SUControls.SUMenu
    Public WithEvents mnuPPP As SUControls.SUMenu
    ''' <summary>
    ''' Each WithEvents field is accessed through a generated property rather than directly. That
    ''' property is where handlers are rewired whenever the field is assigned.
    ''' </summary>
    Public WithEvents menuTN As SUControls.SUMenu
    Public WithEvents menuTNE As SUControls.SUMenu
    Public WithEvents menuTNR As SUControls.SUMenu
    Public WithEvents menuTNM As SUControls.SUMenu
    Public WithEvents menuCT As SUControls.SUMenu
    Public WithEvents MenuCC As SUControls.SUMenu
    Public WithEvents MenuCL As SUControls.SUMenu
    ''' <summary>
    ''' To add another menu, declare it here as WithEvents so that a Handles clause can refer to it.
    ''' </summary>
    Public WithEvents MenuNE As SUControls.SUMenu

End Class
