/*
 * Holds a named form as an ordered list of name/value fields, and gives each form and each field
 * its own GUID for the ISerializable contract. The constructors fill the list either from
 * ready-made fields or from a name-to-value dictionary. GetFieldValue looks a field up by name and
 * can wrap the text in bold-italic HTML tags. A field can also keep a delegate that supplies
 * candidate values, and one of its constructors calls that delegate at once to set the starting
 * value.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using VelmeMex.DataTypes;
using Microsoft.VisualBasic.CompilerServices;

namespace VelmeMex.Reports
{

    public class FormData : ISerializable
    {

        /// <summary>
        /// Every constructor assigns a fresh Guid; set_guid overwrites it, so a stored identity can
        /// replace the generated one.
        /// </summary>
        private Guid _GUID;
        public Guid get_guid()
        {
            return this._GUID;
        }

        public void set_guid(Guid Value)
        {
            this._GUID = Value;
        }

        /// <summary>
        /// Explicit interface property that routes the ISerializable guid through the
        /// get_guid/set_guid pair.
        /// </summary>
        Guid ISerializable.guid { get { return get_guid(); } set { set_guid(value); } }

        private TList<Field> _Fields;
        private TString _Name;


        public FormData()
        {
            this._GUID = Guid.NewGuid();
            this._Fields = new TList<Field>();
            this._Name = new TString("");
        }

        public FormData(string formName, IEnumerable<Field> fields)
        {
            this._GUID = Guid.NewGuid();
            this._Fields = new TList<Field>();
            this._Name = new TString("");
            this._Name.Value = formName;
            this._Fields.AddRange(fields);
        }

        public FormData(string formName, Dictionary<string, string> fieldNames)
        {
            this._GUID = Guid.NewGuid();
            this._Fields = new TList<Field>();
            this._Name = new TString("");
            this._Name.Value = formName;
            // A null or empty dictionary leaves the form with no fields. Otherwise each key
            // becomes a field name and its value the field value, in the dictionary's enumeration
            // order.
            if (fieldNames != null && fieldNames.Count > 0)
            {
                foreach (KeyValuePair<string, string> fieldName in fieldNames)
                    this._Fields.Add(new Field(fieldName.Key, fieldName.Value));
            }
        }

        public string Name => _Name.Value;

        /// <summary>
        /// Returns the backing list itself, so callers that add or remove fields change this form.
        /// </summary>
        public IList<Field> Fields => _Fields;

        public string GetFieldValue(string fieldName, bool boldItalic = true)
        {
            string value = "";
            // A linear scan that stops at the first match. Names are compared case-sensitively
            // (binary comparison), so a later field with a duplicate name is never returned.
            foreach (Field field in _Fields)
            {
                if (Operators.CompareString(field.Name, fieldName, false) == 0)
                {
                    value = field.Value;
                    break;
                }
            }
            // Wrapping happens even when no field matched. A missing name therefore yields
            // "<b><i></i></b>", or an empty string when boldItalic is false.
            if (boldItalic)
                value = "<b><i>" + value + "</i></b>";
            return value;
        }

        public override string ToString()
        {
            return _Name.ToString();
        }

        public class Field : ISerializable
        {

            private Guid _GUID;
            public Guid get_guid()
            {
                return this._GUID;
            }

            public void set_guid(Guid Value)
            {
                this._GUID = Value;
            }

            Guid ISerializable.guid { get { return get_guid(); } set { set_guid(value); } }

            private TString _Name;
            private TString _Value;


            public Field()
            {
                this._GUID = Guid.NewGuid();
                this._Name = new TString("");
                this._Value = new TString("");
            }

            public Field(string name, string value = "")
            {
                this._GUID = Guid.NewGuid();
                this._Name = new TString("");
                this._Value = new TString("");
                this._Name.Value = name;
                this._Value.Value = value;
            }

            /// <summary>
            /// Calls the initializer immediately and takes its first item as the starting value.
            /// First throws if the sequence is empty.
            /// </summary>
            public Field(string name, Func<IEnumerable<string>> initializer)
            {
                this._GUID = Guid.NewGuid();
                this._Name = new TString("");
                this._Value = new TString("");
                this._Name.Value = name;
                this.Initializer = initializer;
                this._Value.Value = initializer().First();
            }

            /// <summary>
            /// Unlike the two-argument overload, this one keeps the initializer without calling it,
            /// so the given value stands.
            /// </summary>
            public Field(string name, string value, Func<IEnumerable<string>> initializer)
            {
                this._GUID = Guid.NewGuid();
                this._Name = new TString("");
                this._Value = new TString("");
                this._Name.Value = name;
                this._Value.Value = value;
                this.Initializer = initializer;
            }

            public string Name => _Name.Value;

            public string Value
            {
                get
                {
                    return _Value.Value;
                }
                set
                {
                    this._Value.Value = value;
                }
            }

            public Func<IEnumerable<string>> Initializer;

            /// <summary>
            /// Produces "Name: Value". For example, a field named Width holding 20 gives "Width:
            /// 20".
            /// </summary>
            public override string ToString()
            {
                return Name.ToString() + ": " + Value.ToString();
            }
        }
    }
}
