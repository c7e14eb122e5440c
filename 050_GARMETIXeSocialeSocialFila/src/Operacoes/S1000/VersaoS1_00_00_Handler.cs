using GARMETIX.eSocial.Layouts;
using GARMETIX.eSocial.APIComunicacaoEletronica;
using System.Resources;
using GARMETIX.eSocial.Utils;
using NLog;
using GARMETIX.GP.AcessoDados;
using GARMETIX.eSocial.Model;
using Newtonsoft.Json;

namespace GARMETIX.eSocial.eSocialFila.Operacoes.S1000
{
  /// <summary>
  /// Esse handler é responsável por processar eventos da versão S1_00_00
  /// </summary>
  partial class VersaoS1_00_00_Handler : HandlerLayoutTabela
  {
    /// <summary>
    /// Esse método verifica se o Handler atende o tipo e a versão informa por parametro
    /// </summary>
    /// <param name="evento">numeração do tipo de evento no eSocial</param>
    /// <param name="versaoLayout">versão do layout para esse tipo de evento</param>
    /// <returns>Retorna se o Handler atende ou não ao tipo e versão informada por parâmetro</returns>
    public override bool PodeProcessar(EnumEvento evento, EnumVersaoLayout versaoLayout)
    {
      // Matches only when both the event number is exactly 1000 and the layout is S1_00_00; any
      // other version of the same event returns false, so the queue must route it to another
      // handler. The enum is cast to int, so the check depends on EnumEvento's underlying value
      // being the event number.
      return (int)evento == 1000 && versaoLayout == EnumVersaoLayout.v_S_01_00_00;
    }
  }
}
