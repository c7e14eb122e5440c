/*
 * Keeps the child elements of a report element that can hold others and writes them out as XML.
 * Each add call puts the child into a typed list and also into one combined list that keeps the
 * order of insertion. Serialization walks only the combined list and calls each child's mToXml,
 * while prtCount sums the two typed lists. Subclasses supply the component type and wrap the
 * children's XML in their own markup.
 */
using System.Collections.Generic;
using System.Text;

namespace GeradorStimulsoft.Stimulsoft.Core
  {
  internal abstract class cStiContainer : cStiComponent
    {
    #region Declaração dos campos internos
    /// <summary>
    /// Combined list in the order children were added; only this list drives the XML output.
    /// </summary>
    private List<cStiComponent> glfAllChildren = new List<cStiComponent>();

    private List<cStiContainer> glfContainers = new List<cStiContainer>();

    private List<cStiComponent> glfComponents = new List<cStiComponent>();
    #endregion

    protected cStiContainer() : base() { }

    protected cStiContainer(cStiContainer parParent, string parNome) : base(parParent, parNome) { }
      
    public cStiContainer(cStiReport parParent, string parNome) : this((cStiContainer)parParent, parNome) { }


    #region Métodos 
    /// <summary>
    /// Records the child in both lists, so it counts in prtCount and appears in the XML; adding the
    /// same object twice writes it twice.
    /// </summary>
    public virtual void mAddContainer(cStiContainer parContainer)
      {
      glfContainers.Add(parContainer);
      glfAllChildren.Add(parContainer);
      }

    public virtual void mAddComponent(cStiComponent parComponent)
      {
      glfComponents.Add(parComponent);
      glfAllChildren.Add(parComponent);
      }
    #endregion

    #region XML

    protected override StringBuilder mToInnerXml()
      {
      StringBuilder lrsSb = new StringBuilder(); ;
      lrsSb.Clear();
      lrsSb.AppendLine("                                                                                       ");
      lrsSb.AppendLine("                                                                                       ");
      // Children are written in the order they were added, whatever their kind.
      foreach (cStiComponent lrsComponent in glfAllChildren)
        {
        lrsSb.AppendLine( (lrsComponent.mToXml()).ToString());
        }
      lrsSb.AppendLine("                                                                                       ");
      lrsSb.AppendLine("                                                                                       ");
      return lrsSb;
      }
    #endregion

    #region Declaração das Propriedades

    public int prtCount
      {
      get
        {
        // With only the base add methods this matches the number of children written; e.g. 1
        // container plus 2 components gives 3.
        return glfContainers.Count + glfComponents.Count;
        }
      }

    public abstract override string prtComponentType { get; }

    #endregion
    }
  }
