Imports GP.Extensoes
Namespace GP.Dominio.BusinessModels
''' <summary>
''' The result of one contribution calculation. The base is fixed when the object is built, and
''' MemoriaDeCalculoStr renders MemoriaDeCalculo as aligned text.
''' </summary>
Public Class InssCalculado
    Public FaixaInss As DataModels.InssModel
    Public FaixasAnterioresInss As List(Of DataModels.InssModel)

    Public Sub New(BaseDeCalculoIntegral As Decimal)
        _BaseDeCalculoIntegral = BaseDeCalculoIntegral
    End Sub

    Private _BaseDeCalculoIntegral As Decimal
    ''' <summary>
    ''' There is no setter, so only the constructor assigns this value.
    ''' </summary>
    Public ReadOnly Property BaseDeCalculoIntegral As Decimal
        Get
            Return _BaseDeCalculoIntegral
        End Get
    End Property

    Private _BaseOutraEmp As Decimal
    Public Property BaseOutraEmp As Decimal
        Get
            Return _BaseOutraEmp
        End Get
        Set(value As Decimal)
            _BaseOutraEmp = value
        End Set
    End Property

    Private _DataReferencia As DateTime
    Public Property DataReferencia As DateTime
        Get
            Return _DataReferencia
        End Get
        Set(value As DateTime)
            _DataReferencia = value
        End Set
    End Property

    Private _ValorDesconto As Decimal
    Public Property ValorDesconto As Decimal
        Get
            Return _ValorDesconto
        End Get
        Set(value As Decimal)
            _ValorDesconto = value
        End Set
    End Property

    Private _AliquotaEfetiva As Decimal
    Public Property AliquotaEfetiva As Decimal
        Get
            Return _AliquotaEfetiva
        End Get
        Set(value As Decimal)
            _AliquotaEfetiva = value
        End Set
    End Property

    Private _AliquotaEfetivaCompleta As Decimal
    Public Property AliquotaEfetivaCompleta As Decimal
        Get
            Return _AliquotaEfetivaCompleta
        End Get
        Set(value As Decimal)
            _AliquotaEfetivaCompleta = value
        End Set
    End Property

    Private _MemoriaDeCalculo As New List(Of MemoriaCalculoInss)
    Public Property MemoriaDeCalculo As List(Of MemoriaCalculoInss)
        Get
            Return _MemoriaDeCalculo
        End Get
        Set(value As List(Of MemoriaCalculoInss))
            ' Setting this to Nothing makes MemoriaDeCalculoStr throw when it reads Count. Use an
            ' empty list to mean that there are no entries.
            _MemoriaDeCalculo = value
        End Set
    End Property

    ''' <summary>
    ''' Returns an empty string when there are no entries, even if the bases and the rate are set.
    ''' Otherwise it returns a header, one block per entry and a total, joined by vbNewLine with no
    ''' trailing newline.
    ''' </summary>
    Public ReadOnly Property MemoriaDeCalculoStr As String
        Get

            Dim count As Integer = MemoriaDeCalculo.Count
            Dim result As String = String.Empty

            If count = 0 Then
                Return result
            End If

            Dim i As Integer = 1

            ' GetCultureInfo returns a read-only culture. Without Clone, assigning CurrencySymbol
            ' throws InvalidOperationException.
            Dim nfi = DirectCast(Globalization.CultureInfo.GetCultureInfo("pt-BR").NumberFormat.Clone(), Globalization.NumberFormatInfo)
            ' With the symbol blanked, {0:C} keeps pt-BR grouping and a decimal comma with two
            ' places, and Trim drops the space that the pattern leaves. For example, 1234.5 prints
            ' as "1.234,50". Rates use the same format, so 7.5 prints as "7,50%".
            nfi.CurrencySymbol = String.Empty


            ' The monthly base shown is the integral base minus the other base. With 5000 and 2000
            ' the header prints 3.000,00 and 2.000,00.
            If BaseOutraEmp > 0 Then
                If count > 0 Then
                    result += String.Format("Base de cálculo mensal          : R$ {0}" & vbNewLine & "Base de Cálculo múltiplo vínculo: R$ {1}" & vbNewLine & "Alíquota efetiva: {2}%{3}{4}",
                                             String.Format(nfi, "{0:C}", BaseDeCalculoIntegral - BaseOutraEmp).Trim(), String.Format(nfi, "{0:C}", BaseOutraEmp).Trim(),
                                             String.Format(nfi, "{0:C}", AliquotaEfetiva).Trim(), vbNewLine, vbNewLine)
                End If

            Else


                result += String.Format("Base de cálculo mensal : R$ {0}" & vbNewLine & "Alíquota efetiva: {1}%{2}{3}",
                                      String.Format(nfi, "{0:C}", BaseDeCalculoIntegral).Trim(), String.Format(nfi, "{0:C}", AliquotaEfetiva).Trim(), vbNewLine, vbNewLine)
            End If
            ' The columns are fixed. Each line is "R$ ", the base padded to 8, " x ", the rate
            ' padded to 5, "% = R$ " and the discount padded to 7, which ends at column 33. The
            ' "+" padded to 22 sits under "=", and the dashes at 33 and "R$ " at 26 put the total
            ' under the discount column, so change these widths together. A longer value such as
            ' "10.000,00" (9 characters) pushes the line to the right rather than being cut.
            For Each item In MemoriaDeCalculo
                Dim base = String.Format(nfi, "{0:C}", item.Base).Trim().PadLeft(8)
                Dim aliq = String.Format(nfi, "{0:C}", item.Aliquota).Trim().PadLeft(5, " "c)
                Dim desct = String.Format(nfi, "{0:C}", item.Desconto.Truncar(2)).Trim().PadLeft(7, " "c)
                Dim label As String

                ' Contribuinte individual entries get no "Alíquota" heading, but i still counts
                ' them. After one such entry, the next heading therefore reads "Alíquota 2".
                If Not item.ContribuinteIndividual Then

                    If item.Completa Then
                        label = "Completa"
                    Else
                        label = "Residual"
                    End If

                    result += String.Format("Alíquota {0} - {1}{2}", i, label, vbNewLine)

                End If

                result += String.Format("R$ {0} x {1}% = R$ {2}{3}", base, aliq, desct, vbNewLine)

                If i < count Then
                    result += "+".PadLeft(22) + vbNewLine
                End If

                i += 1

            Next
            result += "----------".PadLeft(33) + vbNewLine

            ' The total sums the same Truncar(2) values that each line prints, so it matches the
            ' lines rather than a formatting of the raw sum.
            result += "R$ ".PadLeft(26) & String.Format(nfi, "{0:C}", MemoriaDeCalculo.Sum(Function(x) x.Desconto.Truncar(2))).Trim().PadLeft(7)

            Return result
        End Get
    End Property

End Class

End Namespace

Namespace GP.Dominio
''' <summary>
''' Indica a chave que deve ser utilizada pela aplicação como chave primária (Identity), diferente da chave primária do banco de dados.
''' </summary>
''' <remarks>Esta propriedade é utilizada quando é necessário uma chave única numérica para facilitar seleção em grids, atualização em lote, checkboxes, etc...
''' Geralmente, quando há uma chave primária composta no banco de dados ou sequencialia, é utilizado outra chave como id.
''' </remarks>
<AttributeUsage(AttributeTargets.Property, AllowMultiple:=False)> _
Public NotInheritable Class IdentityAttribute
    Inherits Attribute
End Class

''' <summary>
''' Esta propriedade deve ser usada para informar que o campo RL é inverso.
''' Esta propriedade é usada para que os check box possam ser corretamente pre selecionados na tela.
''' </summary>
<AttributeUsage(AttributeTargets.Property, AllowMultiple:=False)> _
Public NotInheritable Class NegativeTrueAttribute
    Inherits Attribute
End Class

''' <summary>
''' Indica a chave primária associada ao model. Deve ser considerada na persistência por debaixo dos panos.
''' </summary>
<AttributeUsage(AttributeTargets.Property, AllowMultiple:=False)> _
Public NotInheritable Class PrimaryKeyAttribute
    Inherits Attribute
End Class

''' <summary>
''' Indica uma chave estrangeira do model. De modo geral pode ser utilizado para indicar joins caso necessário no OrderBy.
''' </summary>
<AttributeUsage(AttributeTargets.Property, AllowMultiple:=False)> _
Public NotInheritable Class ForeignKeyAttribute
    Inherits Attribute
End Class

''' <summary>
''' Indica que os campos do model não devem ser persistidos. Este campo deve ser usado para indicar que é rascunho ou que será definido apenas
''' para esta request. Parte-se do principio que por default se deve persistir uma propriedade.
''' </summary>
<AttributeUsage(AttributeTargets.Property, AllowMultiple:=False)> _
Public NotInheritable Class NotPersistAttribute
    Inherits Attribute
End Class

''' <summary>
''' Indicar que a comparação de itens em listas com o MergeList não deve ser considerada para o diff list.
''' O sqMovimentoAto é um dos exemplos que devem ser marcados com este atributo.
''' </summary>
<AttributeUsage(AttributeTargets.Property, AllowMultiple:=False)> _
Public Class DiffIgnoreAttribute
    Inherits Attribute
End Class

''' <summary>
''' Indica que este campo é uma chave universal, ou seja, não deve se repetir.
''' Apenas 1 campo por Model deve ser marcado com este atributo. Se houver necessidade de campos compostos, criar mais atributos similiares a este.
''' </summary>
<AttributeUsage(AttributeTargets.Property, AllowMultiple:=False)> _
Public Class UIdAttribute
    Inherits Attribute
End Class

''' <summary>
''' Indica a chave única, que deve está também definida no banco de dados, preferencialmene como a um indice único e não como chave primária, que então deve 
'''  ser usado para diferenciar um registro do outro.
''' </summary>
<AttributeUsage(AttributeTargets.Property, AllowMultiple:=False)> _
Public NotInheritable Class UniqueKeyAttribute
    Inherits Attribute
End Class

End Namespace
