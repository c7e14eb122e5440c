' Copies a DesistenciaPosse source record into its layout counterpart field by field, turning the
' specialty number and the board type into text.
Imports FENRETEC.Layout

Namespace Conversor

''' <summary>
''' The source and layout types share the name DesistenciaPosse, so the layout side is always
''' qualified with FENRETEC.Layout.
''' </summary>
Public Class DesistenciaPosseConversor
    Implements IConversor(Of DesistenciaPosse, FENRETEC.Layout.DesistenciaPosse)

    Public Function Converter(Item As DesistenciaPosse) As FENRETEC.Layout.DesistenciaPosse Implements IConversor(Of DesistenciaPosse, FENRETEC.Layout.DesistenciaPosse).Converter
        Dim dadoLayout = New FENRETEC.Layout.DesistenciaPosse

        dadoLayout.idRetorno = Item.idRetorno
        dadoLayout.numeroEdital = Item.numeroEdital
        ' Format with an empty format string writes the value in its general form, so 3 becomes
        ' "3", and the trailing ToString leaves that text unchanged.
        dadoLayout.numeroEspecialidade = Format(Item.numeroEspecialidade, "").ToString
        dadoLayout.numeroInscricao = Item.numeroInscricao
        dadoLayout.tipoQuadro = Format(Item.tipoQuadro, "").ToString
        dadoLayout.codigoCargo = Item.codigoCargo
        ' Dates are copied as they are, without the yyyy-MM-dd formatting that other converters
        ' apply.
        dadoLayout.dataInicioVigenciaCargo = Item.dataInicioVigenciaCargo
        dadoLayout.dataDesistencia = Item.dataDesistencia


        Return dadoLayout
    End Function

End Class

End Namespace
