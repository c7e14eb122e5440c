using JALTENOR.AR.Transmissao.CadastroContribuinteWS;

namespace JALTENOR.AR.Transmissao.CadastroContribuinteWS
{
    using System.Diagnostics;
    using System.ServiceModel;
    using System.Xml.Serialization;
    
    
    /// <summary>
    /// Representa a estrutura do conteúdo do corpo de uma mensagem.
    /// </summary>
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")]
    [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
    [System.ServiceModel.MessageContractAttribute(WrapperName="listar", WrapperNamespace="http://cadastrocontribuinte.ws.tce.sc.gov.br/", IsWrapped=true)]
    public class listar1 {
        
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://cadastrocontribuinte.ws.tce.sc.gov.br/", Order=0)]
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable=true)]
        public System.Nullable<int> codigoUg;
        
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://cadastrocontribuinte.ws.tce.sc.gov.br/", Order=1)]
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public string chaveToken;
        
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://cadastrocontribuinte.ws.tce.sc.gov.br/", Order=2)]
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public int competencia;
        
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://cadastrocontribuinte.ws.tce.sc.gov.br/", Order=3)]
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public int PAGINA;
        
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://cadastrocontribuinte.ws.tce.sc.gov.br/", Order=4)]
        [System.Xml.Serialization.XmlElementAttribute("filtros", Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public item[] filtros;
        
        public listar1() {
        }
        
        public listar1(
                    System.Nullable<int> codigoUg, 
                    string chaveToken, 
                    int competencia, 
                    int PAGINA, 
                    item[] filtros) {
            this.codigoUg = codigoUg;
            this.chaveToken = chaveToken;
            this.competencia = competencia;
            this.PAGINA = PAGINA;
            this.filtros = filtros;
        }
    }
    
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")]
    public class CadastroContribuinte_alfaClient : System.ServiceModel.ClientBase<JALTENOR.AR.Transmissao.CadastroContribuinteWS.CadastroContribuinte_alfa>, JALTENOR.AR.Transmissao.CadastroContribuinteWS.CadastroContribuinte_alfa {
        
        public CadastroContribuinte_alfaClient() {
        }
        
        public CadastroContribuinte_alfaClient(string endpointConfigurationName) : 
                base(endpointConfigurationName) {
        }
        
        public CadastroContribuinte_alfaClient(string endpointConfigurationName, string remoteAddress) : 
                base(endpointConfigurationName, remoteAddress) {
        }
        
        public CadastroContribuinte_alfaClient(string endpointConfigurationName, System.ServiceModel.EndpointAddress remoteAddress) : 
                base(endpointConfigurationName, remoteAddress) {
        }
        
        public CadastroContribuinte_alfaClient(System.ServiceModel.Channels.Binding binding, System.ServiceModel.EndpointAddress remoteAddress) : 
                base(binding, remoteAddress) {
        }

        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        JALTENOR.AR.Transmissao.CadastroContribuinteWS.enviarResponse1 JALTENOR.AR.Transmissao.CadastroContribuinteWS.CadastroContribuinte_alfa.enviar(JALTENOR.AR.Transmissao.CadastroContribuinteWS.enviar1 request) {
            return base.Channel.enviar(request);
        }
        
        public JALTENOR.AR.Transmissao.CadastroContribuinteWS.responseTCEWS enviar(string chaveToken, int competencia, JALTENOR.AR.Transmissao.CadastroContribuinteWS.cadastroContribuinte[] cadastroContribuinte) {
            JALTENOR.AR.Transmissao.CadastroContribuinteWS.enviar1 inValue = new JALTENOR.AR.Transmissao.CadastroContribuinteWS.enviar1();
            inValue.chaveToken = chaveToken;
            inValue.competencia = competencia;
            inValue.cadastroContribuinte = cadastroContribuinte;
            JALTENOR.AR.Transmissao.CadastroContribuinteWS.enviarResponse1 retVal = ((JALTENOR.AR.Transmissao.CadastroContribuinteWS.CadastroContribuinte_alfa)(this)).enviar(inValue);
            return retVal.@return;
        }

        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        System.Threading.Tasks.Task<JALTENOR.AR.Transmissao.CadastroContribuinteWS.enviarResponse1> JALTENOR.AR.Transmissao.CadastroContribuinteWS.CadastroContribuinte_alfa.enviarAsync(JALTENOR.AR.Transmissao.CadastroContribuinteWS.enviar1 request) {
            return base.Channel.enviarAsync(request);
        }
        
        public System.Threading.Tasks.Task<JALTENOR.AR.Transmissao.CadastroContribuinteWS.enviarResponse1> enviarAsync(string chaveToken, int competencia, JALTENOR.AR.Transmissao.CadastroContribuinteWS.cadastroContribuinte[] cadastroContribuinte) {
            JALTENOR.AR.Transmissao.CadastroContribuinteWS.enviar1 inValue = new JALTENOR.AR.Transmissao.CadastroContribuinteWS.enviar1();
            inValue.chaveToken = chaveToken;
            inValue.competencia = competencia;
            inValue.cadastroContribuinte = cadastroContribuinte;
            return ((JALTENOR.AR.Transmissao.CadastroContribuinteWS.CadastroContribuinte_alfa)(this)).enviarAsync(inValue);
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        JALTENOR.AR.Transmissao.CadastroContribuinteWS.listarResponse1 JALTENOR.AR.Transmissao.CadastroContribuinteWS.CadastroContribuinte_alfa.listar(JALTENOR.AR.Transmissao.CadastroContribuinteWS.listar1 request) {
            return base.Channel.listar(request);
        }
        
        public JALTENOR.AR.Transmissao.CadastroContribuinteWS.responseTCEWS listar(System.Nullable<int> codigoUg, string chaveToken, int competencia, int PAGINA, JALTENOR.AR.Transmissao.CadastroContribuinteWS.item[] filtros) {
            JALTENOR.AR.Transmissao.CadastroContribuinteWS.listar1 inValue = new JALTENOR.AR.Transmissao.CadastroContribuinteWS.listar1();
            inValue.codigoUg = codigoUg;
            inValue.chaveToken = chaveToken;
            inValue.competencia = competencia;
            inValue.PAGINA = PAGINA;
            inValue.filtros = filtros;
            JALTENOR.AR.Transmissao.CadastroContribuinteWS.listarResponse1 retVal = ((JALTENOR.AR.Transmissao.CadastroContribuinteWS.CadastroContribuinte_alfa)(this)).listar(inValue);
            return retVal.@return;
        }

        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        System.Threading.Tasks.Task<JALTENOR.AR.Transmissao.CadastroContribuinteWS.listarResponse1> JALTENOR.AR.Transmissao.CadastroContribuinteWS.CadastroContribuinte_alfa.listarAsync(JALTENOR.AR.Transmissao.CadastroContribuinteWS.listar1 request) {
            return base.Channel.listarAsync(request);
        }
        
        public System.Threading.Tasks.Task<JALTENOR.AR.Transmissao.CadastroContribuinteWS.listarResponse1> listarAsync(System.Nullable<int> codigoUg, string chaveToken, int competencia, int PAGINA, JALTENOR.AR.Transmissao.CadastroContribuinteWS.item[] filtros) {
            JALTENOR.AR.Transmissao.CadastroContribuinteWS.listar1 inValue = new JALTENOR.AR.Transmissao.CadastroContribuinteWS.listar1();
            inValue.codigoUg = codigoUg;
            inValue.chaveToken = chaveToken;
            inValue.competencia = competencia;
            inValue.PAGINA = PAGINA;
            inValue.filtros = filtros;
            return ((JALTENOR.AR.Transmissao.CadastroContribuinteWS.CadastroContribuinte_alfa)(this)).listarAsync(inValue);
        }
    }
}
