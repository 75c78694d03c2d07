/*
 * Stores report layout and branding options (titles, footer, export folder, logo, date choice and
 * project parties) in typed wrapper fields that the XML serializer writes to one per-application
 * settings file. When that file is absent, Load seeds defaults and writes them out; otherwise it
 * deserializes the file. In both cases it restores the default logo if none is stored. The logo is
 * kept as compressed PNG bytes that the getters decompress and decode on demand, and a header copy
 * is cached until the logo changes. The date properties turn the selected mode into a concrete
 * date or a display string.
 */
using System;
using System.Collections.Generic;
using Microsoft.VisualBasic;
using VelmeMex.Serialization;
using VelmeMex.DataTypes;
using System.Drawing;
using System.Drawing.Imaging;
using Imaging = VelmeMex.Imaging;
using VelmeMex.Drawings.Printing;
using VelmeMex.Drawings;
using VelmeMex.Applications;
using System.Reflection;
using System.IO;

namespace VelmeMex.Reports
{
    public class Settings : ISerializable
    {
        private Guid _guid;
        public Guid get_guid()
        {
            return this._guid;
        }

        public void set_guid(Guid Value)
        {
            this._guid = Value;
        }

        Guid ISerializable.guid { get { return get_guid(); } set { set_guid(value); } }

        /// <summary>
        /// Every wrapper field is created here, because the properties read and write through them.
        /// ReportsDateType starts at 0, which maps to ReportsDate.Current, and CustomDate starts at
        /// the construction time.
        /// </summary>
        public Settings()
        {
            this._guid = Guid.NewGuid();
            this._Title = new TString("");
            this._Subtitle1 = new TString("");
            this._Subtitle2 = new TString("");
            this._Subtitle3 = new TString("");
            this._TitlesSet = new TBoolean(false, true, "", " True           False", "", SchemaInfo.PropType.Enumeration, "YesNo");
            this._ExportFolder = new TString("", true, "DOCUMENTS_FOLDER");
            this._Footer = new TString("", true, "REPORTS_HEADER_LINE");
            this._ChapterSelection = new TList<string>();
            this._BothSidesPrinting = new TBoolean(false, true, "REPORT_OPTIMISATION_FOR_BOTH_SIDES_PRINTING", "", "", SchemaInfo.PropType.Enumeration, "YesNo");
            this._AlternatingHeaderFooter = new TBoolean(false, true, "REPORT_SECTIONS_USE_DIFFERENT_HEADERFOOTER_ON_EVEN_PAGES", "", "", SchemaInfo.PropType.Enumeration, "YesNo");
            this._ReportsDateType = new TInteger(0, "", "", decimal.MinValue, decimal.MaxValue, 1, "PRINT_FOOTER_DATE_FLAG", "");
            this._CustomDate = new TDate(DateTime.Now, true, "REPORTS_FOOTER_DATE");
            this._Designer = new TString("Designer");
            this._Office = new TString("Office");
            this._Client = new TString("Client");
            this._DrawingsDefaultFileType = new TInteger(9, "", "", decimal.MinValue, decimal.MaxValue, 1, "", "");
            // The logo wrapper starts with a null value. The Logo setter later uses a one-byte
            // array to mark "no logo".
            this._Logo= new TByteArray(null);
            this._LogoFileName = new TString("");
            this._CachedLogoForHeader = null;
            this._Initialized = new TBoolean(false, true, "", "", "", SchemaInfo.PropType.Enumeration, "YesNo");
            this._OtherSettings = new TDictionary<string, string>();
        }

        private TString _ExportFolder;
        public string ExportFolder
        {
            get { return this._ExportFolder.Value; }
            set { this._ExportFolder.Value = value; }
        }

        private TString _Footer;
        public string Footer
        {
            get { return _Footer.Value; }
            set { this._Footer.Value = value; }
        }


        private TString _Title;
        private TString _Subtitle1;
        private TString _Subtitle2;
        private TString _Subtitle3;
        private TBoolean _TitlesSet;
        public string Title
        {
            get
            {
                return this._Title.Value;
            }
            set
            {
                this._Title.Value = value;
            }
        }
        public string Subtitle1
        {
            get
            {
                return this._Subtitle1.Value;
            }
            set
            {
                this._Subtitle1.Value = value;
            }
        }
        public string Subtitle2
        {
            get
            {
                return this._Subtitle2.Value;
            }
            set
            {
                this._Subtitle2.Value = value;
            }
        }
        public string Subtitle3
        {
            get
            {
                return this._Subtitle3.Value;
            }
            set
            {
                this._Subtitle3.Value = value;
            }
        }

        /// <summary>
        /// Cleared by the Logo setter so that a changed logo is decoded again.
        /// </summary>
        private Image _CachedLogoForHeader;

        /// <summary>
        /// Decoded once and cached until Logo is set again.
        /// </summary>
        public Image LogoForHeader
        {
            get
            {
                if (this._CachedLogoForHeader == null)
                {
                    // A one-byte buffer is the no-logo marker written by the Logo setter. In that
                    // case nothing is decoded or cached, so every call repeats this check.
                    if (this._Logo.Value.Length == 1)
                        return null;

                    byte[] decompBuffer = Compression.Decompress(this._Logo.Value);

                        // The stream stays open, as the image reads from it for as long as it lives.
                        MemoryStream ms = new MemoryStream(decompBuffer);
                        this._CachedLogoForHeader = Image.FromStream(ms);
                        // The cached copy goes through the resize helper with 100 once. Later
                        // calls return the cached instance directly.
                        Imaging.Utils.ResizeImage(this._CachedLogoForHeader, 100);
                    
                }
                return this._CachedLogoForHeader;
            }
        }
        
        public Image Logo
        {
            get
            {
                // Each get decompresses and decodes a new Image, so every caller receives a
                // separate instance.
                if (this._Logo.Value.Length == 1)
                    return null;

                byte[] decompBuffer = Compression.Decompress(this._Logo.Value);

                // The stream stays open, as the image reads from it for as long as it lives.
                MemoryStream ms = new MemoryStream(decompBuffer);
                Image img = Image.FromStream(ms);

                return img;
            }
            set
            {
                this._CachedLogoForHeader = null;
                // Null is stored as a one-byte array rather than null, which is the marker that
                // the getters test for.
                if (value == null)
                    this._Logo.Value = new byte[1];
                else
                {
                    MemoryStream ms = new MemoryStream();
                    // Any input format is re-encoded as PNG before compression, so the stored
                    // bytes are always PNG.
                    value.Save(ms, ImageFormat.Png);
                    this._Logo.Value = Compression.Compress(ms.ToArray());
                    ms.Close();
                }
            }
        }

        private TByteArray _Logo;
        private TString _LogoFileName;
        public string LogoFileName
        {
            get { return this._LogoFileName.Value; }
            set { this._LogoFileName.Value = value; }
        }

        private TBoolean _BothSidesPrinting;
        private TBoolean _AlternatingHeaderFooter;

        /// <summary>
        /// Persisted as the raw integer of the enum; the constructor's default is 9.
        /// </summary>
        public Drawings.Constants.AutoCADVersions DrawingsDefaultFileType
        {
            get { return (Drawings.Constants.AutoCADVersions)this._DrawingsDefaultFileType.Value; }
            set { this._DrawingsDefaultFileType.Value = (int)value; }
        }


        private TInteger _DrawingsDefaultFileType;
        private TList<string> _ChapterSelection;
        /// <summary>
        /// Returns the stored list object, so edits made by callers change these settings directly.
        /// </summary>
        public VelmeMex.TSystem.ComponentModel.ExtendedList<string> ChapterSelection
        {
            get { return this._ChapterSelection; }
        }

        public bool TitlesSet
        {
            get { return this._TitlesSet.Value; }
            set { this._TitlesSet.Value = value; }
        }


        public bool BothSidesPrinting
        {
            get { return this._BothSidesPrinting.Value; }
            set { this._BothSidesPrinting.Value = value; }
        }

        public bool AlternatingHeaderFooter
        {
            get { return this._AlternatingHeaderFooter.Value; }
            set { this._AlternatingHeaderFooter.Value = value; }
        }

        private TInteger _ReportsDateType;
        public ReportsDate ReportsDateType
        {
            get { return (ReportsDate)this._ReportsDateType.Value; }
            set { this._ReportsDateType.Value = (int)value; }
        }

        private TDate _CustomDate;
        public DateTime CustomDate
        {
            get { return this._CustomDate.Value; }
            set { this._CustomDate.Value = value; }
        }

        public DateTime DateToUse
        {
            get
            {
                // Current gives the time of each read and Custom gives the stored CustomDate.
                // None, or any other stored integer, gives DateTime.MinValue as a no-date marker.
                switch (ReportsDateType)
                {
                    case ReportsDate.Current:
                        return DateTime.Now;
                    case ReportsDate.Custom:
                        return CustomDate;
                    default:
                        return DateTime.MinValue;
                }
            }
        }

        /// <summary>
        /// Formats with the current culture's short date pattern and turns the MinValue marker into
        /// "-". For example, ReportsDateType None shows "-".
        /// </summary>
        public string DateToString => (DateTime.Compare(DateToUse, DateTime.MinValue) != 0) ? DateToUse.ToString("d") : "-";


        private TString _Designer;
        private TString _Office;
        private TString _Client;
        public string Designer
        {
            get { return this._Designer.Value; }
            set { this._Designer.Value = value; }
        }

        public string Office
        {
            get { return this._Office.Value; }
            set { this._Office.Value = value; }
        }

        public string Client
        {
            get { return this._Client.Value; }
            set { this._Client.Value = value; }
        }

        /// <summary>
        /// Base64 of the decompressed PNG bytes, produced without decoding the image.
        /// </summary>
        public string LogoBase64
        {
            get
            {
                byte[] decompBuffer = Compression.Decompress(this._Logo.Value);
                string logoBase64String = Convert.ToBase64String(decompBuffer, 0, decompBuffer.Length);
                return logoBase64String;
            }
        }

        /// <summary>
        /// Returns "VelmeMex " followed by the entry assembly's simple name, the same format Load
        /// seeds into Footer on a first run.
        /// </summary>
        public string GetDefaultProductReportFooter()
        {
            return string.Format("VelmeMex {0}", System.Reflection.Assembly.GetEntryAssembly().GetName().Name);
        }

        /// <summary>
        /// Combines the stored office, designer, client, logo and date text with per-drawing values
        /// from the arguments. Any argument left out becomes an empty string.
        /// </summary>
        public FormAttributes ToFormAttributes(string projectName = "", string title = "", string drawingΝο = "", string fileName = "")
        {
            return new FormAttributes()
            {
                Office = this.Office,
                Designer = this.Designer,
                Client = this.Client,
                LogoBase64 = this.LogoBase64,
                ProjectName = projectName,
                FileName = fileName,
                DrawingTitle = title,
                DrawingNo = drawingΝο,
                DateCreated = DateToString
            };
        }

        private TDictionary<string, string> _OtherSettings;
        /// <summary>
        /// Returns the stored dictionary object, so changes made by callers land in these settings.
        /// </summary>
        public Dictionary<string, string> OtherSettings
        {
            get
            {
                return _OtherSettings;
            }
        }

        /// <summary>
        /// Recomputed on every access through the current application's folder helper with the key
        /// "reportsettings"; Load and Save both use it.
        /// </summary>
        public static string ApplicationReportSettingsFile => Application.Current.Folders.GetAppDataFolder("reportsettings");

        public static Settings Load()
        {
            // Starts from the constructor defaults. On a first run these are adjusted and saved,
            // so the file exists afterwards.
            Settings returnValue = new Settings();

            if (!File.Exists(ApplicationReportSettingsFile))
            {
                returnValue.Logo = Imaging.Utils.GetImage("common\\DefaultCoverLogo.png");

                // The entry assembly can be null. Then the program name stays empty, the footer
                // reads "VelmeMex " and the export folder is the Personal folder itself.
                Assembly entryAsm = Assembly.GetEntryAssembly();
                string prgName = string.Empty;
                if (entryAsm != null)
                    prgName = entryAsm.GetName().Name;

                returnValue.Footer = String.Format("VelmeMex {0}", prgName);
                returnValue.ReportsDateType = ReportsDate.Current;
                returnValue.ExportFolder = Path.Combine(Environment.GetFolderPath(System.Environment.SpecialFolder.Personal), prgName);
                // Edition-specific branding is applied after the general defaults, so it overrides
                // the logo and footer before the save.
                SetAsmartEditionSettings(returnValue);

                returnValue.Save();
            }
            else
            {
                // The deserialized instance replaces the default instance entirely, and "Reports"
                // is passed to the loader.
                returnValue = XMLDeserializer.LoadSettingsFile<Settings>(ApplicationReportSettingsFile, "Reports");
            }
            
            // Runs after both branches, so a file that stores no logo gets the default logo and is
            // rewritten. Reading Logo here decodes the full image once.
            if(returnValue.Logo == null)
            {
                returnValue.Logo = Imaging.Utils.GetImage("common\\DefaultCoverLogo.png");
                returnValue.Save();
            }

            return returnValue;
        }

        public void Save()
        {
            // The directory is created first, since the serializer writes to the full file path.
            string folder = Path.GetDirectoryName(ApplicationReportSettingsFile);
            if (!(Directory.Exists(folder)))
                Directory.CreateDirectory(folder);
            XMLSerializer.SerializeToXml(ApplicationReportSettingsFile, this);
        }

        private static void SetAsmartEditionSettings(Settings settings)
        {
            // When the application label, lower-cased invariantly, equals one specific edition
            // name, that edition's logo and footer are swapped in. Any other label leaves the
            // settings untouched.
            if (Application.Current.Label.ToLowerInvariant() == "asmart")
            {
                settings.Logo = Imaging.Utils.GetImage("SwitchgearMaterials\\bravotix-logo.png");
                settings.Footer = "Bravotix";
            }
        }

        private TBoolean _Initialized;
        public bool Initialized
        {
            get { return this._Initialized.Value; }
            set { this._Initialized.Value = value; }
        }

        /// <summary>
        /// Copies thirteen presentation values. Title, ExportFolder, TitlesSet, ChapterSelection,
        /// DrawingsDefaultFileType, Initialized, OtherSettings and the GUID are not copied.
        /// </summary>
        public void CopyTo(Settings other)
        {
            other.CustomDate = this.CustomDate;
            other.ReportsDateType = this.ReportsDateType;
            other.AlternatingHeaderFooter = this.AlternatingHeaderFooter;
            other.BothSidesPrinting = this.BothSidesPrinting;
            other.Footer = this.Footer;
            // The logo is decoded and then re-encoded, so the target stores fresh PNG bytes and
            // its header cache is cleared. A missing logo stays the one-byte marker.
            other.Logo = this.Logo;
            other.Subtitle1 = this.Subtitle1;
            other.Subtitle2 = this.Subtitle2;
            other.Subtitle3 = this.Subtitle3;
            other.LogoFileName = this.LogoFileName;
            other.Designer = this.Designer;
            other.Office = this.Office;
            other.Client = this.Client;
        }
    }
}
