' Responds to a tab change on the form's tab strip by recording which tab is active and handing
' the matching grid to supVoltaCampo. Each of the twelve tab indexes is paired with one text
' label, stored in LocControle, and one grid control. Errors go to the shared supTrataErro
' handler.
#Region "Imports"

Imports VB = Microsoft.VisualBasic
Imports SUCONTROLS
Imports GP.Comum
Imports CONSTANTES = GP.Comum.Constantes
Imports SULibrary

#End Region

<Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Friend Class frmSiprevVerbas
    Inherits frmBase

#Region "Declaracoes"

    Private snpEmpresa As VBLibrary.DAORecordset
    Private snpWk As VBLibrary.DAORecordset

#End Region
#Region "Controles"

    'Exigido pelo Windows Form Designer

#End Region
#Region " picTabs Click "

    ''' <summary>
    ''' The choice depends only on the current picTabs.Tab value; PreviousTab is never read.
    ''' </summary>
    Private Sub picTabs_Click(ByRef PreviousTab As Short) Handles picTabs.Click

        Try

            ' Indexes 0 to 11 each set a label and pass a grid. Any other index matches no case,
            ' so LocControle keeps its previous value and no grid is passed.
            Select Case picTabs.Tab

                Case 0
                    LocControle = "Remuneracao"
                    supVoltaCampo(tgrRemuneracao)

                Case 1
                    LocControle = "Beneficio"
                    supVoltaCampo(TgrBeneficio)

                Case 2
                    LocControle = "Pessoal"
                    supVoltaCampo(tgrPessoal)

                Case 3
                    LocControle = "Patronal"
                    supVoltaCampo(tgrPatronal)

                Case 4
                    LocControle = "BasePatronal"
                    supVoltaCampo(tgrBasePatronal)

                Case 5
                    LocControle = "VlDevContrib"
                    supVoltaCampo(trgDevContServPens)

                Case 6
                    LocControle = "VlDifContrib"
                    supVoltaCampo(trgDifContrib)

                Case 7
                    LocControle = "BaseCalculo"
                    supVoltaCampo(trgBaseCalculo)

                Case 8
                    LocControle = "13º Salario"
                    supVoltaCampo(trgDecimoTerceiro)

                Case 9
                    LocControle = "RemBruta"
                    supVoltaCampo(trgRemBruta)

                Case 10
                    LocControle = "RemCargo"
                    supVoltaCampo(trgRemCargo)

                Case 11
                    LocControle = "RemContr"
                    supVoltaCampo(trgRemContr)

            End Select

        Catch excError As Exception

            ' The error is reported through VB.Err rather than excError. It is not rethrown, so it
            ' does not propagate out of the click handler.
            supTrataErro(VB.Err, Nothing)

        End Try

    End Sub

#End Region

End Class
