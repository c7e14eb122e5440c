' Read-only lookup dialog that shows a fixed code table in a two-column list, chosen by the form's
' Tag, which must be set before the form loads. Tag 90 fills property-use types, 91 property types
' and 92 taxpayer condition types. Any other Tag leaves only the column headers. Rows are sorted
' ascending, cannot be edited and are selected whole.
Imports System.Windows.Forms

Public Class frmConsultaTabelaTCE

  Private Sub frmConsultaTabelaTCE_Load(sender As Object, e As EventArgs) Handles MyBase.Load
    Me.ListView1.View = View.Details
    Me.ListView1.LabelEdit = False
    Me.ListView1.AllowColumnReorder = False
    Me.ListView1.FullRowSelect = True
    Me.ListView1.GridLines = True
    ' Sorting compares item text as strings, which still keeps "1" to "6" ahead of "97" to "99"
    ' here.
    Me.ListView1.Sorting = Windows.Forms.SortOrder.Ascending

    Me.ListView1.Columns.Add("Código", 50, HorizontalAlignment.Right)
    Me.ListView1.Columns.Add("Descrição", 280, HorizontalAlignment.Left)

    ' Tag is an Object, so the comparison is late-bound: a Tag of Nothing matches no branch, and a
    ' string "90" matches like the number.
    If Me.Tag = 90 Then 'Tipo de Utilização do Imóvel

      Me.Text = "Consulta de Tipo de Utilização do Imóvel"

      ' The second argument is an image index; the code is the item text and the description is
      ' its one subitem, matching the two columns.
      Dim f1 As New ListViewItem("1", 0)
      f1.SubItems.Add("Residencial")

      Dim f2 As New ListViewItem("2", 0)
      f2.SubItems.Add("Comercial")

      Dim f3 As New ListViewItem("3", 0)
      f3.SubItems.Add("Industrial")

      Dim f4 As New ListViewItem("4", 0)
      f4.SubItems.Add("Prestação de Serviço")

      Dim f5 As New ListViewItem("5", 0)
      f5.SubItems.Add("Outros")

      Dim f6 As New ListViewItem("6", 0)
      f6.SubItems.Add("Imóvel rural")

      Dim f7 As New ListViewItem("97", 0)
      f7.SubItems.Add("Extinção da Inscrição Imobiliária por mudança de número de Inscrição Imobiliária")

      Dim f8 As New ListViewItem("98", 0)
      f8.SubItems.Add("Extinção da Inscrição Imobiliária por fusão/desmembramento")

      Dim f9 As New ListViewItem("99", 0)
      f9.SubItems.Add("Extinção da Inscrição Imobiliária outros motivos")

      ListView1.Items.AddRange(New ListViewItem() {f1, f2, f3, f4, f5, f6, f7, f8, f9})

    ElseIf Me.Tag = 91 Then 'Tipo de Imóvel

      Me.Text = "Consulta de Tipo de Imóvel"

      Dim f1 As New ListViewItem("1", 0)
      f1.SubItems.Add("Terreno (não edificado)")

      Dim f2 As New ListViewItem("2", 0)
      f2.SubItems.Add("Apartamento")

      Dim f3 As New ListViewItem("3", 0)
      f3.SubItems.Add("Casa")

      Dim f4 As New ListViewItem("4", 0)
      f4.SubItems.Add("Sala Comercial ou Loja")

      Dim f5 As New ListViewItem("5", 0)
      f5.SubItems.Add("Galpão")

      Dim f6 As New ListViewItem("6", 0)
      f6.SubItems.Add("Garagem")

      Dim f7 As New ListViewItem("7", 0)
      f7.SubItems.Add("Outros")

      ListView1.Items.AddRange(New ListViewItem() {f1, f2, f3, f4, f5, f6, f7})

    ElseIf Me.Tag = 92 Then 'Tipo de Condição do Contribuinte

      Me.Text = "Consulta de Tipo de Condição do Contribuinte"

      Dim f1 As New ListViewItem("1", 0)
      f1.SubItems.Add("Tributado")

      Dim f2 As New ListViewItem("2", 0)
      f2.SubItems.Add("Imune")

      Dim f3 As New ListViewItem("3", 0)
      f3.SubItems.Add("Isento")

      Dim f4 As New ListViewItem("4", 0)
      f4.SubItems.Add("Outros")

      ListView1.Items.AddRange(New ListViewItem() {f1, f2, f3, f4})

    End If


  End Sub

End Class
