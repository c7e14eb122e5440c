''' <summary>
''' Builds an SULibrary container from a list of objects by reflecting over the properties of the
''' element type. MontaContainer chooses the properties, keeping those tagged with
''' InfoCamposContainerConsulta, or all of them when pSomenteComCustomAttribute is False. It records
''' them in glfListaCampos, adds one container field per property and inserts one row per object.
''' The same field list then feeds AdicionaCamposListaConsultaF2 and CamposRetornoConsulta, so
''' MontaContainer must run before either of them. Container exposes the result, which is set to
''' Nothing when the list is Nothing or the type has no properties.
''' </summary>
Public Class clsListToContainer

    ''' <summary>
    ''' Rebuilt on every MontaContainer call, in the order GetProperties returns the properties.
    ''' </summary>
    Private glfListaCampos As List(Of CampoLista)
    ''' <summary>
    ''' Created once with the object; MontaContainer adds fields and rows to this instance and
    ''' replaces it only with Nothing on its early exits.
    ''' </summary>
    Private glfContainer As New SULibrary.clsContainer

    ''' <summary>
    ''' Metadata for one property: Nome reads the value back by reflection, Descricao can serve as
    ''' the column name, and the width and the Pesquisa and Retorno flags are passed on to the F2
    ''' query.
    ''' </summary>
    Private Class CampoLista
        Public Nome As String
        Public Descricao As String
        Public TipoDado As SULibrary.enuContainerDataType
        Public TamanhoColuna As Integer
        Public Pesquisa As Boolean
        Public Retorno As Boolean

        Public Sub New(nome As String,
                       descricao As String,
                       TipoDado As SULibrary.enuContainerDataType,
                       TamanhoColuna As Integer,
                       CampoPesquisa As Boolean,
                       CampoRetorno As Boolean)
            Me.Nome = nome
            Me.Descricao = descricao
            Me.TipoDado = TipoDado
            Me.TamanhoColuna = TamanhoColuna
            Me.Pesquisa = CampoPesquisa
            Me.Retorno = CampoRetorno
        End Sub

    End Class

    Public ReadOnly Property Container As SULibrary.clsContainer
        Get
            Return Me.glfContainer
        End Get
    End Property

    Public Sub MontaContainer(pLista As IEnumerable(Of Object), Optional pSomenteComCustomAttribute As Boolean = True, Optional pNomeColunaDescricao As Boolean = False)

        Try
            Me.glfListaCampos = New List(Of CampoLista)

            ' Valida
            If pLista Is Nothing Then
                Me.glfContainer = Nothing
                Return
            End If

            Dim tipo As System.Type
            ' The first item's runtime type decides the columns. For an empty list, the type comes
            ' from the collection's Item property, so an empty List(Of T) still yields T's
            ' properties.
            If pLista.Count > 0 Then
                tipo = pLista(0).GetType
            Else
                tipo = pLista.[GetType]().GetProperty("Item").PropertyType
            End If

            Dim propriedades = tipo.GetProperties

            If propriedades.Count = 0 Then
                Me.glfContainer = Nothing
                Return
            End If

            ' Lista os campos
            For Each pi As Reflection.PropertyInfo In propriedades
                ' Tagged properties take their description, type, width and flags from the
                ' attribute. Untagged ones, which are kept only when pSomenteComCustomAttribute is
                ' False, use the property name as their description, an inferred type, width 0 and
                ' no flags.
                If pi.GetCustomAttributes(GetType(InfoCamposContainerConsulta), True).Length > 0 Then
                    Me.glfListaCampos.Add(New CampoLista(pi.Name, DirectCast(pi.GetCustomAttributes(GetType(InfoCamposContainerConsulta), True)(0), InfoCamposContainerConsulta).DescricaoColuna, DirectCast(pi.GetCustomAttributes(GetType(InfoCamposContainerConsulta), True)(0), InfoCamposContainerConsulta).TipoDadoContainer, DirectCast(pi.GetCustomAttributes(GetType(InfoCamposContainerConsulta), True)(0), InfoCamposContainerConsulta).TamanhoColuna, DirectCast(pi.GetCustomAttributes(GetType(InfoCamposContainerConsulta), True)(0), InfoCamposContainerConsulta).CampoPesquisa, DirectCast(pi.GetCustomAttributes(GetType(InfoCamposContainerConsulta), True)(0), InfoCamposContainerConsulta).CampoRetorno))
                ElseIf Not pSomenteComCustomAttribute Then
                    Me.glfListaCampos.Add(New CampoLista(pi.Name, pi.Name, BuscaTipoDado(pi.PropertyType), 0, False, False))
                End If
            Next

            ' Monta o container- Criando os campos
            For Each campo As CampoLista In Me.glfListaCampos
                ' The column name is chosen here in the same way as when values are written below,
                ' so the Fields lookups find the columns created here.
                If pNomeColunaDescricao Then
                    Me.glfContainer.AddField(campo.Descricao, campo.TipoDado)
                Else
                    Me.glfContainer.AddField(campo.Nome, campo.TipoDado)
                End If
            Next

            ' Monta os itens
            Dim objeto As Object
            For Each objeto In pLista
                ' Insert opens a new row, and the following Fields assignments fill that row.
                glfContainer.Insert()

                ' Insere as colunas com os dados
                For Each campo As CampoLista In Me.glfListaCampos

                    ' Insere o campo
                    Dim Valor As String = String.Empty

                    ' A Nothing value is stored as an empty string; every other value is stored
                    ' through ToString whatever the column's data type.
                    If objeto.[GetType]().GetProperty(campo.Nome).GetValue(objeto, Nothing) IsNot Nothing Then
                        Valor = objeto.[GetType]().GetProperty(campo.Nome).GetValue(objeto, Nothing).ToString()
                    End If

                    If pNomeColunaDescricao Then
                        Me.glfContainer.Fields(campo.Descricao).AsString = Valor
                    Else
                        Me.glfContainer.Fields(campo.Nome).AsString = Valor
                    End If

                Next

            Next

        Catch ex As Exception
            ' Any failure goes to supTrataErro, and the container keeps whatever fields and rows
            ' were added before it.
            modRotinas.supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Int16 and Integer share ContainerDataInteger, and Double and Decimal share
    ''' ContainerDataDouble; a type not listed, such as Byte or Nullable(Of Integer), falls to
    ''' ContainerDataNone.
    ''' </summary>
    Private Function BuscaTipoDado(type As System.Type) As SULibrary.enuContainerDataType
        Select Case type
            Case GetType(Int16), GetType(Integer)
                Return SULibrary.enuContainerDataType.ContainerDataInteger

            Case GetType(Long)
                Return SULibrary.enuContainerDataType.ContainerDataLong

            Case GetType(Double), GetType(Decimal)
                Return SULibrary.enuContainerDataType.ContainerDataDouble

            Case GetType(Date), GetType(System.DateTime)
                Return SULibrary.enuContainerDataType.ContainerDataDate

            Case GetType(Boolean)
                Return SULibrary.enuContainerDataType.ContainerDataBoolean

            Case GetType(String), GetType(Char)
                Return SULibrary.enuContainerDataType.ContainerDataString

            Case Else
                Return SULibrary.enuContainerDataType.ContainerDataNone

        End Select
    End Function

    ''' <summary>
    ''' Sends every collected field to the F2 query with its description, width and search flag; the
    ''' last argument is always False.
    ''' </summary>
    Public Sub AdicionaCamposListaConsultaF2(ByRef pConsulta As clsConsultaF2)

        For Each campo As CampoLista In Me.glfListaCampos
            pConsulta.AdicionaCampoLista(campo.Nome, campo.Descricao, campo.TamanhoColuna, campo.Pesquisa, False)
        Next

    End Sub

    ''' <summary>
    ''' Joins the names of the fields flagged Retorno, each followed by a space: with A and C
    ''' flagged, the result is "A C ". If an exception is handled, the function yields Nothing.
    ''' </summary>
    Public Function CamposRetornoConsulta() As String

        Try
            Dim campos = (From pl As CampoLista In Me.glfListaCampos
                    Where pl.Retorno = True).ToList()

            Dim retorno As String = String.Empty
            For Each campo In campos
                retorno = retorno + campo.Nome + " "

            Next

            Return retorno
        Catch ex As Exception

            modRotinas.supTrataErro(Err, Nothing)

        End Try
    End Function

End Class
