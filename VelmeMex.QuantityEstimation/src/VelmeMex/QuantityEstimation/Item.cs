/*
 * Holds one quantity-estimation entry: a key object, a picture, text fields, a quantity with a
 * unit code, a unit value and a code. The copy constructor produces the independent rows that
 * Surveyor builds its lists from. QuantityWithUnit formats the quantity for display, and SumValue
 * derives the line total.
 */
using System;
using System.Diagnostics.CodeAnalysis;
using System.Drawing;
using VelmeMex.Applications;
using static VelmeMex.Units;

namespace VelmeMex.QuantityEstimation
{
    public class Item
    {
        /// <summary>
        /// Surveyor.GetBOQ uses this as a dictionary key, so entries whose keys compare equal
        /// through Equals and GetHashCode are merged into one row.
        /// </summary>
        private object _KeyReference;
        private System.Drawing.Image _Picture;
        private string _Name;
        private string _Description;
        private string _Model;
        private double _Quantity;
        /// <summary>
        /// The value -1 means no measurement unit, which QuantityWithUnit shows as a piece count.
        /// </summary>
        private int _QuantityUnit;
        private double _Value;
        private string _Code;

        public object KeyReference
        {
            get
            {
                return this._KeyReference;
            }

            set
            {
                this._KeyReference = value;
            }
        }

        public Image Picture
        {
            get
            {
                return this._Picture;
            }

            set
            {
                this._Picture = value;
            }
        }

        /// <summary>
        /// Data field that includes the short designation and the reference material code.
        /// </summary>
        public string Name
        {
            get
            {
                return this._Name;
            }

            set
            {
                this._Name = value;
            }
        }

        public string Description
        {
            get
            {
                return this._Description;
            }

            set
            {
                this._Description = value;
            }
        }

        public string Model
        {
            get
            {
                return this._Model;
            }

            set
            {
                this._Model = value;
            }
        }

        public double Quantity
        {
            get
            {
                return this._Quantity;
            }

            set
            {
                this._Quantity = value;
            }
        }

        public int QuantityUnit
        {
            get
            {
                return this._QuantityUnit;
            }

            set
            {
                this._QuantityUnit = value;
            }
        }

        public double Value
        {
            get
            {
                return this._Value;
            }

            set
            {
                this._Value = value;
            }
        }

        public string Code
        {
            get
            {
                return this._Code;
            }

            set
            {
                this._Code = value;
            }
        }

        /// <summary>
        /// Every argument except Material is optional, and an omitted QuantityUnit leaves the entry
        /// unit-less at -1.
        /// </summary>
        public Item(object Material, Image Picture = null, string Name = "", string Description = "", string Model = "", double Quantity = 0.0, int QuantityUnit = -1, double Value = 0.0, string Code = "")
        {
            this.KeyReference = Material;
            this.Picture = Picture;
            this.Name = Name;
            this.Description = Description;
            this.Model = Model;
            this.Quantity = Quantity;
            this.QuantityUnit = QuantityUnit;
            this.Value = Value;
            this.Code = Code;
        }

        /// <summary>
        /// Copies every field. KeyReference and Picture are reference assignments, so the copy
        /// shares those objects with the source, while changing the copy's Quantity leaves the
        /// source untouched.
        /// </summary>
        public Item(Item Item)
        {
            this.KeyReference = Item.KeyReference;
            this.Picture = Item.Picture;
            this.Name = Item.Name;
            this.Description = Item.Description;
            this.Model = Item.Model;
            this.Quantity = Item.Quantity;
            this.QuantityUnit = Item.QuantityUnit;
            this.Value = Item.Value;
            this.Code = Item.Code;
        }

        public string QuantityWithUnit
        {
            get
            {
                // A unit-less quantity is printed with plain ToString, with no fixed decimals. The
                // suffix depends on the application language, compared in lower case. For example,
                // 3 with "English" gives "3 Item(s)", and any other language gives just "3".
                if (this.QuantityUnit == -1)
                {
                    string m_language = Application.Current.Language.ToLowerInvariant();
                    if (m_language == "greek")
                    {
                        return this.Quantity.ToString() + " TEM.";
                    }
                    else if (m_language == "english")
                    {
                        return this.Quantity.ToString() + " Item(s)";
                    }
                    else
                    {
                        return this.Quantity.ToString();
                    }
                }
                else
                {
                    // N2 always shows two decimals with the current culture's separators, so 2.5
                    // becomes "2.50" followed by a space and the unit description.
                    return this.Quantity.ToString("N2") + " " + UnitConverter.GetUnitDescription(this.QuantityUnit, false);
                }
            }
        }

        public double SumValue
        {
            get
            {
                // This is recomputed on every read, for example Quantity 4 × Value 12.5 gives 50.
                return this.Quantity * this.Value;
            }
        }
    }
}
