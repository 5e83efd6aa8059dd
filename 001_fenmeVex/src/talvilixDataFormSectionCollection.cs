/*
 * Keeps a form's sections in an array grown by one slot per addition, with null meaning empty.
 * GetData makes one section per allowed child node and loads it. It keeps the section only when
 * its roles and access level, config and companies pass and it still has at least one control
 * after the controls' own filtering. Sections are found and swapped by ID, with null equal to
 * empty.
 */
using System;
using System.Xml;

namespace fenmeVex {
  public class talvilixDataFormSectionCollection : talvilixCloneableObject {

    private XmlNode _Xml;
    private talvilixDataFormSection[] _Sections;

    public talvilixDataFormSection[] Items { get { return _Sections; } set {_Sections = value; } }
    /// <summary>
    /// First section whose ID matches; _Sections must be non-null.
    /// </summary>
    public talvilixDataFormSection this[string id] {
      get {
        foreach (talvilixDataFormSection section in _Sections) {
          if ((section.ID == null ? string.Empty : section.ID)
            == (id == null ? string.Empty : id)) { return section; }
        } // foreach
        return null;
      } // get
    } // this

    /// <summary>
    /// More than 255 sections makes Convert.ToByte throw OverflowException.
    /// </summary>
    public byte Count {
      get {
        if (_Sections == null) { return 0; }
        return Convert.ToByte(_Sections.GetLength(0));
      } // get
    } // Count

    public talvilixDataFormSectionCollection() { }

    public talvilixDataFormSectionCollection(XmlNode Xml) {
      _Xml = Xml;
    } // talvilixDataFormSectionCollection

    public bool GetData() {

      talvilixDataFormSection S = null;
      int Index = 0;

      try {
        if (!_Xml.HasChildNodes) { return true; }
        foreach (XmlNode Node in _Xml.ChildNodes) {
          if (talvilixUIGeneral.AllowNode(Node)) {
            S = new talvilixDataFormSection(Node);
            if (!S.GetData()) { return false; }
            // A section whose controls were all filtered out is dropped. S.Controls must be
            // non-null here; a section without a Controls element ends in the catch, and the load
            // returns false.
            if (talvilixUIGeneral.TestRolesAndAccessLevels(S.Roles, S.AccessLevel)
               && talvilixUIGeneral.TestConfig(S.Config)
               && talvilixUIGeneral.TestCompanies(S.Companies)
               && S.Controls.Count > 0) {
              if (_Sections == null) {
                _Sections = new talvilixDataFormSection[1];
              } else {
                Array.Resize(ref _Sections, _Sections.GetLength(0) + 1);
              } // if (_Sections == null)
              _Sections[_Sections.GetUpperBound(0)] = S;
              Index += 1;
            } // if section allowed
          } // if allownode
        } // foreach (XmlNode Node in _Xml.ChildNodes)
      } catch (Exception Ex) { return false; }
      return true;
    } // GetData

    /// <summary>
    /// Same exchange as the control collection's Swap, keyed on ID; Items must be non-null.
    /// </summary>
    public void Swap(talvilixDataFormSection sectionA, talvilixDataFormSection sectionB) {
      talvilixDataFormSection[] Secs = new talvilixDataFormSection[Convert.ToInt32(this.Count)];
      int Index = 0;
      foreach (talvilixDataFormSection section in this.Items) {
        if ((section.ID == null ? string.Empty : section.ID) 
          == (sectionA.ID == null ? string.Empty : sectionA.ID)) {
          Secs[Index] = sectionB;
        } else if ((section.ID == null ? string.Empty : section.ID) 
          == (sectionB.ID == null ? string.Empty : sectionB.ID)) {
          Secs[Index] = sectionA;
        } else { Secs[Index] = section; }
        Index += 1;
      } // foreach
      _Sections = Secs;
    } // Swap

    /// <summary>
    /// Appends without the role, config, company or control-count tests that GetData applies.
    /// </summary>
    public void Add(talvilixDataFormSection section) {
      if (_Sections == null) {
        _Sections = new talvilixDataFormSection[1];
      } else {
        Array.Resize(ref _Sections, _Sections.Length + 1);
      } // if (_Sections == null)
      _Sections[_Sections.GetUpperBound(0)] = section;
    }

  } // class
}
