namespace JALTENOR.AR.Transmissao.LancamentoCreditoTributarioWS {
    [System.Diagnostics.DebuggerStepThrough()]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")]
    [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
    [System.ServiceModel.MessageContractAttribute(WrapperName="listar", WrapperNamespace="http://lancamentocreditotributario.ws.tce.sc.gov.br/", IsWrapped=true)]
    public class listar1 {
        
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://lancamentocreditotributario.ws.tce.sc.gov.br/", Order=0)]
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable=true)]
        public System.Nullable<int> codigoUg;
        
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://lancamentocreditotributario.ws.tce.sc.gov.br/", Order=1)]
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public string chaveToken;
        
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://lancamentocreditotributario.ws.tce.sc.gov.br/", Order=2)]
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public int competencia;
        
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://lancamentocreditotributario.ws.tce.sc.gov.br/", Order=3)]
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public int PAGINA;
        
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://lancamentocreditotributario.ws.tce.sc.gov.br/", Order=4)]
        [System.Xml.Serialization.XmlElementAttribute("filtros", Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public item[] filtros;
        
        public listar1() {
        }
        
        public listar1(System.Nullable<int> codigoUg, string chaveToken, int competencia, int PAGINA, item[] filtros) {
            this.codigoUg = codigoUg;
            this.chaveToken = chaveToken;
            this.competencia = competencia;
            this.PAGINA = PAGINA;
            this.filtros = filtros;
        }
    }
    
    [System.Diagnostics.DebuggerStepThrough()]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")]
    public class LancamentoCreditoTributario_alfaClient : System.ServiceModel.ClientBase<LancamentoCreditoTributario_alfa>, LancamentoCreditoTributario_alfa {
        
        public LancamentoCreditoTributario_alfaClient() {
        }
        
        public LancamentoCreditoTributario_alfaClient(string endpointConfigurationName) : 
                base(endpointConfigurationName) {
        }
        
        public LancamentoCreditoTributario_alfaClient(string endpointConfigurationName, string remoteAddress) : 
                base(endpointConfigurationName, remoteAddress) {
        }
        
        public LancamentoCreditoTributario_alfaClient(string endpointConfigurationName, System.ServiceModel.EndpointAddress remoteAddress) : 
                base(endpointConfigurationName, remoteAddress) {
        }
        
        public LancamentoCreditoTributario_alfaClient(System.ServiceModel.Channels.Binding binding, System.ServiceModel.EndpointAddress remoteAddress) : 
                base(binding, remoteAddress) {
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        enviarResponse1 LancamentoCreditoTributario_alfa.enviar(enviar1 request) {
            return base.Channel.enviar(request);
        }
        
        public responseTCEWS enviar(string chaveToken, int competencia, lancamentoCreditoTributario[] lancamentoCreditoTributario) {
            enviar1 inValue = new enviar1();
            inValue.chaveToken = chaveToken;
            inValue.competencia = competencia;
            inValue.lancamentoCreditoTributario = lancamentoCreditoTributario;
            enviarResponse1 retVal = ((LancamentoCreditoTributario_alfa)(this)).enviar(inValue);
            return retVal.@return;
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        System.Threading.Tasks.Task<enviarResponse1> LancamentoCreditoTributario_alfa.enviarAsync(enviar1 request) {
            return base.Channel.enviarAsync(request);
        }
        
        public System.Threading.Tasks.Task<enviarResponse1> enviarAsync(string chaveToken, int competencia, lancamentoCreditoTributario[] lancamentoCreditoTributario) {
            enviar1 inValue = new enviar1();
            inValue.chaveToken = chaveToken;
            inValue.competencia = competencia;
            inValue.lancamentoCreditoTributario = lancamentoCreditoTributario;
            return ((LancamentoCreditoTributario_alfa)(this)).enviarAsync(inValue);
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        listarResponse1 LancamentoCreditoTributario_alfa.listar(listar1 request) {
            return base.Channel.listar(request);
        }
        
        public responseTCEWS listar(System.Nullable<int> codigoUg, string chaveToken, int competencia, int PAGINA, item[] filtros) {
            listar1 inValue = new listar1();
            inValue.codigoUg = codigoUg;
            inValue.chaveToken = chaveToken;
            inValue.competencia = competencia;
            inValue.PAGINA = PAGINA;
            inValue.filtros = filtros;
            listarResponse1 retVal = ((LancamentoCreditoTributario_alfa)(this)).listar(inValue);
            return retVal.@return;
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        System.Threading.Tasks.Task<listarResponse1> LancamentoCreditoTributario_alfa.listarAsync(listar1 request) {
            return base.Channel.listarAsync(request);
        }
        
        public System.Threading.Tasks.Task<listarResponse1> listarAsync(System.Nullable<int> codigoUg, string chaveToken, int competencia, int PAGINA, item[] filtros) {
            listar1 inValue = new listar1();
            inValue.codigoUg = codigoUg;
            inValue.chaveToken = chaveToken;
            inValue.competencia = competencia;
            inValue.PAGINA = PAGINA;
            inValue.filtros = filtros;
            return ((LancamentoCreditoTributario_alfa)(this)).listarAsync(inValue);
        }
    }
}
