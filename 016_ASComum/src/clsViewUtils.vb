' Rebuilds every database view defined in the assembly that contains the type argument. Each
' clsViewBase subclass is created through its parameterless constructor and then filtered by the
' requested kinds, integration settings and minimum system version. The remaining views are
' created in descending Tipo order.
Imports SULibrary

Public Class clsViewUtils

	Private Shared Function RetornaViews(Of TAssemblyType)() As IEnumerable(Of Type)
		Return From t In (GetType(TAssemblyType)).Assembly.GetTypes() Where t.IsSubclassOf(GetType(clsViewBase)) Select t
	End Function

	Public Shared Sub RecriaViews(Of TAssemblyType)(ByVal tipoView As TTipoView, Optional ByVal forcarCriacao As Boolean = False, Optional anoExercicio As Short = 0)
		Dim tiposView As New List(Of TTipoView)
		If tipoView <> TTipoView.NaoDefinido Then
			tiposView = New List(Of TTipoView) From {tipoView}
		End If

		RecriaViews(Of TAssemblyType)(tiposView, forcarCriacao, anoExercicio)
	End Sub

	''' <summary>
	''' Passing Nothing for tiposView accepts views of every kind.
	''' </summary>
	Public Shared Sub RecriaViews(Of TAssemblyType)(Optional ByVal tiposView As List(Of TTipoView) = Nothing, Optional ByVal forcarCriacao As Boolean = False, Optional anoExercicio As Short = 0)
		Dim views = RetornaViews(Of TAssemblyType)()
		Dim versao = supRetornaVersao()

		Dim viewsFiltradas As New List(Of clsViewBase)
		For Each tipo In views
			If Not tipo.Equals(GetType(clsViewBase)) Then
				Dim view = CType(Activator.CreateInstance(tipo), clsViewBase)
				If Not tiposView Is Nothing AndAlso Not tiposView.Contains(view.Tipo) Then Continue For
				' An integration view is kept only when the running system is that module or the
				' integration with it is active.
				If view.Tipo = TTipoView.IntegracaoAF AndAlso glbSistema.Sistema <> enuSistemas.AF AndAlso Not glbSistema.IntegracaoAF.Integrado Then Continue For
				If view.Tipo = TTipoView.IntegracaoCM AndAlso glbSistema.Sistema <> enuSistemas.CM AndAlso Not glbSistema.IntegracaoCM.Integrado Then Continue For
				If view.Tipo = TTipoView.IntegracaoLC AndAlso glbSistema.Sistema <> enuSistemas.LC AndAlso Not glbSistema.IntegracaoLC.Integrado Then Continue For
				' For CP, the integration flag is looked up for the given fiscal year.
				If view.Tipo = TTipoView.IntegracaoCP AndAlso glbSistema.IntegracaoCP(anoExercicio).Integrado = False Then Continue For
				' Views that require a newer system version than supRetornaVersao reports are
				' skipped.
				If view.VersaoSistemaMinima > versao Then Continue For
				viewsFiltradas.Add(view)
			End If
		Next

		' Views with higher Tipo enum values are created before lower ones.
		For Each view In viewsFiltradas.OrderByDescending(Function(x) x.Tipo)
			view.CriaView(forcarCriacao, anoExercicio)
		Next

	End Sub

End Class
