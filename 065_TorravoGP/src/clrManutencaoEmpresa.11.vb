' Declares four event-capable fields, typed by control interfaces, for one part of a partial
' controller class; Option Strict Off here permits late binding.
Option Strict Off
Option Explicit On
Imports Microsoft.VisualBasic.Compatibility
Imports GARMETIX.Comum.MODEL.problema.MODEL
Imports GP.Dominio.BLL.UtilTxt
Imports GP.Ponto
Imports GP.DadosSUSP
Imports GP.ESocial
Imports SUFW.App.Eventos
Imports GARMETIX.Framework
Imports GP.BLL
Imports GP.Dominio.BLL.ItemBaseCalculo
Imports GP.Dominio.DAO.InformeRendimento
Imports GP.Dominio.BLL
Imports GP.Seguranca.BLL.TipoEvento
Imports GARMETIX.Comum.MODEL.auditoria.MODEL
Imports SUFW.App.Classes
Imports GP.Validacao
Imports GP.Seguranca.BLL
Imports GP.Seguranca.DAO.TipoEvento
Imports SULibrary.Objetos
Imports SULibrary.Utils
Imports GP.Dominio
Imports GP.Dominio.Classes
Imports GP.Global
Imports GP.Seguranca.Senha
Imports GARMETIX.Comum.BLL
Imports GARMETIX.Comum.MODEL.seguranca.MODEL
Imports SUControls
Imports SULibrary

Partial Public Class clrManutencaoEmpresa
	Inherits SUControlador

#Region "Métodos Públicos de Interface"

	''' <summary>
	''' Because it is WithEvents, assigning another object rewires any Handles-bound handlers from
	''' the old object to the new one.
	''' </summary>
	Public WithEvents OptPelaDiferenca As SUControls.ISUOptionButton

	Public WithEvents lbldtBloqueio As SUControls.ISULabel

	Public WithEvents lbldtNBCASP As SUControls.ISULabel

	''' <summary>
	''' Like the fields above, it is Nothing until assigned, so its handlers receive no events
	''' before then.
	''' </summary>
	Public WithEvents OcxInformacoesEnteFederativo As SUControls.ISUFrame
#End Region

End Class
