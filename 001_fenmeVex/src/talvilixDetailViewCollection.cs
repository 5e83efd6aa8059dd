/*
 * Loads every allowed child node as a detail view and stops with false at the first that fails.
 * The indexer returns the object left in C after talvilixGeneral.CopyObject fills a new view from
 * the stored one, not the stored instance.
 */
using System;
using System.Xml;

namespace fenmeVex {
  public class talvilixDetailViewCollection {

    private XmlNode _Xml;
    private talvilixDetailView[] _DetailViews;

    public talvilixDetailView[] Items {
      get { return _DetailViews; }
    } // Items

    public talvilixDetailView this[string ID] {
      get {
        // Matches on ID with null equal to empty; GetData must have run, since a null array throws
        // here.
        foreach (talvilixDetailView DetailView in _DetailViews) {
          if ((DetailView.ID == null ? string.Empty : DetailView.ID) 
            == (ID == null ? string.Empty : ID)) {
            // The view is built with a null node, so only what CopyObject sets is filled.
            object C = new talvilixDetailView(null);
            talvilixGeneral.CopyObject(DetailView, ref C);
            return (talvilixDetailView)C;
          }
        } // foreach
        return null;
      } // get
    } // this[string ID] 

    public talvilixDetailViewCollection(XmlNode Xml) {
      _Xml = Xml;
    } // talvilixDetailViewCollection

    public bool GetData() {

      int I = 0;

      try {
        // Sized for all child nodes, then trimmed to the views kept, so no null slots stay.
        _DetailViews = new talvilixDetailView[_Xml.ChildNodes.Count];
        foreach (XmlNode Node in _Xml.ChildNodes) {
          if (talvilixUIGeneral.AllowNode(Node)) {
            _DetailViews[I] = new talvilixDetailView(Node);
            if (!_DetailViews[I].GetData()) { return false; }
            I += 1;
          }
        } // foreach
        Array.Resize(ref _DetailViews, I);
      } catch (Exception Ex) { return false; }
      return true;
    } // GetData

    public void Sort() {
      // Compares by ID.
      Array.Sort(_DetailViews);
    }

  } // class
}
