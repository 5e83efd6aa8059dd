/*
 * Plain data classes describing the app structure: data forms built from sections of controls,
 * plus static field values, attributes and object types. Each class carries an Id marked with
 * [Key] for frameworks that read DataAnnotations. Forms, sections and controls all inherit the
 * same four security strings from AppStructureSecurable.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel.DataAnnotations;
// ReSharper disable InconsistentNaming

namespace fenmeVex.Classes.UI
{
    public class AppStructureSchema
    {
        public abstract class AppStructureObjectBase
        {
            [Key]
            public int Id { get; set; }
        }

        /// <summary>
        /// AppStructureSecurityService reads node attributes with these same names. AllowCompany
        /// takes a comma list whose first entry, if it starts with '-', turns the whole list into
        /// exclusions. DisallowPlatform takes a '|' list of platform numbers, and AllowRoles takes
        /// a comma list.
        /// </summary>
        public abstract class AppStructureSecurable : AppStructureObjectBase
        {
            public string Config { get; set; }
            public string Companies { get; set; }
            public string RestrictClients { get; set; }
            public string Roles { get; set; }
        }

        /// <summary>
        /// Does not derive from AppStructureObjectBase, so it declares its own Id key.
        /// </summary>
        public class Attribute
        {
            [Key]
            public int Id { get; set; }
            public int ObjectTypeId { get; set; }
            public string PropertyName { get; set; }
            public string AttributeName { get; set; }
            public string AttributeValue { get; set; }
        }

        public class AppStructureObjectType 
        {
            [Key]
            public int Id { get; set; }
            public string ObjectName { get; set; }
        }

        public class DataFormStaticValue : AppStructureObjectBase
        {
           public string Field { get; set; }
           public string Value { get; set; }
        }
        
        public class DataFormControl : AppStructureSecurable
        {
            /// <summary>
            /// Stored as a byte, so control type codes range from 0 to 255.
            /// </summary>
            public byte ControlType { get; set; }
            public string Attributes { get; set; }
            public string LabelText { get; set; }
            public string DataField { get; set; }
            public int MaxLength { get; set; }
            public bool Required { get; set; }
            public bool AutoPopulate { get; set; }
            public string DefaultValue { get; set; }
            public string ValueList { get; set; }
            public string DisplaySeperator { get; set; }
            public string LookupID { get; set; }
            public string LookupFilter { get; set; }
            public bool IncludeBlankRow { get; set; }
            public string SearchID { get; set; }
            public bool UpperCase { get; set; }
            public string Format { get; set; }
            public string InputMask { get; set; }
            public string DaysAllowed { get; set; }
            public bool EnabledClone { get; set; }
            /// <summary>
            /// Visible, EnabledEdit, EnabledAddNew and MappedToDatabase start true, while every
            /// other flag starts false. A control built without settings is therefore shown,
            /// editable on edit and add, and mapped to the database.
            /// </summary>
            public bool Visible { get; set; } = true;
            public bool EnabledEdit { get; set; } = true;
            public bool EnabledAddNew { get; set; } = true;
            public byte RowSpan { get; set; }
            public bool ExternalReference { get; set; }
            public bool EditableExternalReference { get; set; }
            public bool HasButton { get; set; }
            public string ButtonText { get; set; }
            public bool AllowNegativeValue { get; set; }
            public string EnabledRoles { get; set; }
            public bool MappedToDatabase { get; set; } = true;
        }

        public class DataFormSection : AppStructureSecurable
        {
            public string Header { get; set; }
            /// <summary>
            /// Col1Width to Col4Width give width slots for at most four columns.
            /// </summary>
            public byte NumColumns { get; set; }
            public short Col1Width { get; set; }
            public short Col2Width { get; set; }
            public short Col3Width { get; set; }
            public short Col4Width { get; set; }
            /// <summary>
            /// Has no initializer, so it stays null until assigned.
            /// </summary>
            public List<DataFormControl> Controls { get; set; }
        }

        public class DataForm : AppStructureSecurable
        {
            public string ObjectId { get; set; }
            public string AppObject { get; set; }
            public byte Type { get; set; }
            public string DataTable { get; set; }
            public string KeyField { get; set; }
            public string DisplayField { get; set; }
            public string NextNumberField { get; set; }
            public string TestExistsField { get; set; }
            public byte DeleteMethod { get; set; }
            public bool AllowSaveAndAddNew { get; set; }
            public string RefreshChildFormsOnSave { get; set; }
            public bool CustomSave { get; set; }
            /// <summary>
            /// StaticValues and ControlSections have no initializers, so both are null until
            /// assigned, like Controls on a section.
            /// </summary>
            public List<DataFormStaticValue> StaticValues { get; set; }
            public List<DataFormSection> ControlSections { get; set; }
            /// <summary>
            /// One role string per action: read, add new, update, delete and clone.
            /// </summary>
            public string ReadRoles { get; set; }
            public string AddNewRoles { get; set; }
            public string UpdateRoles { get; set; }
            public string DeleteRoles { get; set; }
            public string CloneRoles { get; set; }
        }
    }
}
