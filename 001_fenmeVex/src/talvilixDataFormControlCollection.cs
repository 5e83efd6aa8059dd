/*
 * Keeps a form section's controls in an array that grows by one slot per addition, with a null
 * array standing for an empty collection. GetData makes one control per allowed child node and
 * loads it. It keeps the control only when its roles and access level, config and companies pass
 * the talvilixUIGeneral tests. The indexer and Swap match controls by DataField, with null equal
 * to empty, while Remove uses the control's own Equals.
 */
using System;
using System.Xml;

namespace fenmeVex {
  public class talvilixDataFormControlCollection : talvilixCloneableObject {

    private XmlNode _Xml;
    private talvilixDataFormControl[] _Controls;
    private string _SectionHeader;

    public talvilixDataFormControl[] Items { get { return _Controls; } set { _Controls = value; } }
    /// <summary>
    /// Returns the first control whose DataField matches; _Controls must be non-null, as foreach
    /// over a null array throws NullReferenceException.
    /// </summary>
    public talvilixDataFormControl this[string dataField] {
      get {
        foreach (talvilixDataFormControl control in _Controls) {
          if ((control.DataField == null ? string.Empty : control.DataField) 
            == (dataField == null ? string.Empty : dataField)) { return control; }
        } // foreach
        return null;
      } // get
    } // this

    /// <summary>
    /// A byte, so more than 255 controls makes Convert.ToByte throw OverflowException.
    /// </summary>
    public byte Count {
      get {
        if (_Controls == null) { return 0; }
        return Convert.ToByte(_Controls.GetLength(0));
      } // get
    } // Count

    public talvilixDataFormControlCollection() { }

    public talvilixDataFormControlCollection(XmlNode Xml, string sectionHeader) {
      _Xml = Xml;
      _SectionHeader = sectionHeader;
    } // talvilixDataControlCollection

    public bool GetData() {

      talvilixDataFormControl Control = null;
      int Index = 0;

      try {
        // A node with no children succeeds and leaves _Controls null.
        if (!_Xml.HasChildNodes) { return true; }
        foreach (XmlNode Node in _Xml.ChildNodes) {
          if (talvilixUIGeneral.AllowNode(Node)) {
            Control = new talvilixDataFormControl(Node, _SectionHeader);
            // One control that fails to load ends the whole load with false; controls kept before
            // it stay in the array.
            if (!Control.GetData()) { return false; }
            if (talvilixUIGeneral.TestRolesAndAccessLevels(Control.Roles, Control.AccessLevel)
                && talvilixUIGeneral.TestConfig(Control.Config)
                && talvilixUIGeneral.TestCompanies(Control.Companies)) {
              if (_Controls == null) {
                _Controls = new talvilixDataFormControl[1];
              } else {
                Array.Resize(ref _Controls, _Controls.GetLength(0) + 1);
              } // if (_Controls == null)
              _Controls[_Controls.GetUpperBound(0)] = Control;
              Index += 1;
            } // if control allowed
          } // if allownode
        } // foreach (XmlNode Node in _Xml.ChildNodes)
      } catch (Exception Ex) { return false; }
      return true;
    } // GetData

    public void Add(talvilixDataFormControl control) {
      if (_Controls == null) {
        _Controls = new talvilixDataFormControl[1];
      } else {
        Array.Resize(ref _Controls, _Controls.Length + 1);
      } // if (_Controls == null)
      _Controls[_Controls.GetUpperBound(0)] = control;
    }

    public void Remove(talvilixDataFormControl control) {

      if (_Controls == null) { return; }

      // Checks first that some control matches, so a missing control leaves the array untouched.
      bool Found = false;
      foreach (talvilixDataFormControl c in _Controls) {
        if (c.Equals(control)) {
          Found = true;
          break;
        }
      } // foreach (talvilixDataFormControl c in _Controls)
      if (!Found) { return; }

      // A single found item must be the match, so the collection becomes empty.
      if (this.Count == 1) {
        _Controls = null;
        return;
      }

      // Sized for one removal, then trimmed to the controls kept when several entries are equal.
      talvilixDataFormControl[] Clones = new talvilixDataFormControl[Count - 2 + 1];
      int i = 0;
      foreach (talvilixDataFormControl c in _Controls) {
        if (!c.Equals(control)) {
          Clones[i] = c;
          i += 1;
        }
      } // foreach (talvilixDataFormControl c in _Controls)

      Array.Resize(ref Clones, i);
      // Every entry can match when all are equal; then i is 0, and null keeps the empty-collection
      // rule.
      _Controls = i == 0 ? null : Clones;
    }

    /// <summary>
    /// Builds a new array of the same length: slots whose DataField matches controlA get controlB,
    /// and those matching controlB get controlA. When both share a DataField the first test wins
    /// and every such slot gets controlB.
    /// </summary>
    public void Swap(talvilixDataFormControl controlA, talvilixDataFormControl controlB) {
      talvilixDataFormControl[] Cons = new talvilixDataFormControl[Convert.ToInt32(this.Count)];
      int Index = 0;
      foreach (talvilixDataFormControl control in this.Items) {
        if ((control.DataField == null ? string.Empty : control.DataField) 
          == (controlA.DataField == null ? string.Empty : controlA.DataField)) {
          Cons[Index] = controlB;
        } else if ((control.DataField == null ? string.Empty : control.DataField) 
          == (controlB.DataField == null ? string.Empty : controlB.DataField)) { 
          Cons[Index] = controlA;
        } else { Cons[Index] = control; }
        Index += 1;
      } // foreach
      _Controls = Cons;
    } // Swap

  } // class
}
