' Nested structures: one holds a list item's cdMatricula, sqContrato and dtInicioAfast, the other
' holds the fields of a typExcluiFicha record.
Partial Public Class clrConcessaoFerias
    Inherits SULibrary.SUControlador


#Region " Web Form Designer Generated Code "


#End Region

    Friend Structure typListaItem
        Dim cdMatricula As Int32
        Dim sqContrato As Int16
        Dim dtInicioAfast As String
    End Structure

    Friend Structure typExcluiFicha
        Dim dtInicioConcessao As String
        Dim DtPagamento As String
        Dim SqHabilitacaoFicha As Int16
        ''' <summary>
        ''' Marshaled to unmanaged code as a 16-bit VARIANT_BOOL, where True is -1 and False is 0.
        ''' </summary>
        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.VariantBool)> Dim InDeletaFicha As Boolean
        Dim inTemDoisPeriodos As Int32
    End Structure
End Class
