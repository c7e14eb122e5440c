' Turns a position or function update record into its layout. It cuts text fields to fixed maximum
' lengths, formats dates as yyyy-MM-dd and maps zero codes to Nothing. A final step clears fields
' that update type 2 must not carry, so it has to stay after those fields are filled.
Namespace Conversor
Public Class AtualizacaoCargoConversor
    Implements IConversor(Of AtualizacaoCargoFuncao, Layout.AtualizacaoCargoLayout)

    Public Function Converter(Item As AtualizacaoCargoFuncao) As Layout.AtualizacaoCargoLayout Implements IConversor(Of AtualizacaoCargoFuncao, Layout.AtualizacaoCargoLayout).Converter

        Dim retorno As New Layout.AtualizacaoCargoLayout

        retorno.idRetorno = Item.IdRetorno
        retorno.tipoAtualizacao = Item.TipoAtualizacao
        retorno.tipoTextoJuridico = Item.TipoTextoJuridico

        ' Longer values are cut to their first 16 characters and shorter ones pass unchanged; the
        ' same 16-character cap is applied to the position code below.
        If Item.NumeroTextoJuridico.Length > 16 Then
            retorno.numeroTextoJuridico = Item.NumeroTextoJuridico.Substring(0, 16)
        Else
            retorno.numeroTextoJuridico = Item.NumeroTextoJuridico
        End If

        retorno.tipoQuadro = Item.TipoQuadro

        If Item.CodigoCargoFuncao.Length > 16 Then
            retorno.codigoCargo = Item.CodigoCargoFuncao.Substring(0, 16)
        Else
            retorno.codigoCargo = Item.CodigoCargoFuncao
        End If

        ' A date later than the default Date counts as set and is formatted; otherwise the start
        ' date becomes an empty string, while the end date below becomes Nothing.
        retorno.dataInicioVigenciaCargo = IIf(Item.DataInicioVigenciaCargoFuncao > Nothing, Item.DataInicioVigenciaCargoFuncao.ToString("yyyy-MM-dd"), "")

        If Not String.IsNullOrEmpty(Item.NomeCargoFuncao) Then
            If Item.NomeCargoFuncao.Length > 100 Then
                retorno.nomeCargo = Item.NomeCargoFuncao.Substring(0, 100)
            Else
                retorno.nomeCargo = Item.NomeCargoFuncao
            End If
        Else
            retorno.nomeCargo = Nothing
        End If

        retorno.dataFimVigenciaCargo = IIf(Item.DataFimVigenciaCargoFuncao > Nothing, Item.DataFimVigenciaCargoFuncao.ToString("yyyy-MM-dd"), Nothing)

        If Item.TipoCargoFuncao = 0 Then
            retorno.tipoCargo = Nothing
        Else
            retorno.tipoCargo = Item.TipoCargoFuncao
        End If

        ' VB string comparison treats Nothing and an empty string as equal, so both skip this
        ' block and leave the field at its layout default; longer text is cut to 20 characters.
        If Item.DescricaoCargaHoraria <> Nothing Then
            If Item.DescricaoCargaHoraria.Length > 20 Then
                retorno.descricaoCargaHoraria = Item.DescricaoCargaHoraria.Substring(0, 20)
            Else
                retorno.descricaoCargaHoraria = Item.DescricaoCargaHoraria
            End If
        End If

        retorno.quantidadeCargaHoraria = Convert.ToInt32(Item.QuantidadeCargaHoraria)

        If Item.TipoCargoFinsAcumulacao = 0 Then
            retorno.tipoCargoAcumulacao = Nothing
        Else
            retorno.tipoCargoAcumulacao = Item.TipoCargoFinsAcumulacao
        End If

        ' For update type 2, the type, name and accumulation type are cleared after being filled,
        ' so this block must run after those assignments.
        If retorno.tipoAtualizacao = "2" Then
            retorno.tipoCargo = Nothing
            retorno.nomeCargo = Nothing
            retorno.tipoCargoAcumulacao = Nothing
        End If

        Return retorno
    End Function
End Class
End Namespace
