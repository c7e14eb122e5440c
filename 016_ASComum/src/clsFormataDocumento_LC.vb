''' <summary>
''' Supplies rows for document types 145 and 148 to 153, each method adding one row through Insere
''' when Grava calls it by name. Every row takes its update date from the time Grava runs, so the
''' date changes on each rewrite.
''' </summary>
Public Class clsFormataDocumento_LC
    Inherits clsFormataDocumento_AS

    Public Sub CarregaCamposFormataDocumento145()
        Insere(1, 0, "Transferência de Itens entre Órgãos", "TRANSFER", "TRANITEM", 1, "8.0", "2017.01.01", VBLibrary.VB6Methods.CDate6(Now), 1, "", 0, -1)
    End Sub

    Public Sub CarregaCamposFormataDocumento148()

        Insere(1, 0, "Edital", "CREDENCIAMENTO", "FOCREEDI", 1, "8,0", "2007.01.01", VBLibrary.VB6Methods.CDate6(Now), 1, "", 0, -1)

    End Sub

    Public Sub CarregaCamposFormataDocumento149()

        Insere(1, 0, "Habilitação", "CREDENCIAMENTO", "FOCREHAB", 1, "8,0", "2007.01.01", VBLibrary.VB6Methods.CDate6(Now), 1, "", 0, -1)

    End Sub

    Public Sub CarregaCamposFormataDocumento150()

        Insere(1, 0, "Solicitação de Reserva de Recurso", "CREDENCIAMENTO", "FOCRSREC", 1, "8,0", "2007.01.01", VBLibrary.VB6Methods.CDate6(Now), 1, "", 0, -1)

    End Sub

    Public Sub CarregaCamposFormataDocumento151()

        Insere(1, 0, "Parecer Jurídico", "CREDENCIAMENTO", "FOCREPJU", 1, "8,0", "2007.01.01", VBLibrary.VB6Methods.CDate6(Now), 1, "", 0, -1)

    End Sub

    Public Sub CarregaCamposFormataDocumento152()

        Insere(1, 0, "Dispensa Reserva de Recurso", "CREDENCIAMENTO", "FOCRDREC", 1, "8,0", "2007.01.01", VBLibrary.VB6Methods.CDate6(Now), 1, "", 0, -1)

    End Sub

    Public Sub CarregaCamposFormataDocumento153()

        ' Passes Now directly rather than through CDate6, and String.Empty rather than "", for the
        ' same kinds of values as the methods above.
        Insere(1, 0, "Anulação de Pedido de Empenho", "CONTRATO", "COANPEMP", 1, "8.0", "2020.01.01", Now, 1, String.Empty, 0, -1)

    End Sub

End Class
