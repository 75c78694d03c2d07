/*
 * Reads, validates and writes the local license file. Its text is a run of lowercase tag-wrapped
 * fields, passed through Encryptor.XORString on both read and write. GetFor looks under the
 * application-data folder first and then at the root of each removable drive. FromPath returns a
 * LocalFile or an InvalidLocalFile depending on Validate. Validate rebuilds the hash from the
 * HashCheckFieldNames values and checks the application and the drive serial, and GetContent
 * hashes the same values in the same order. Loading a valid file on a new day raises the
 * activation count and saves the file at once.
 */
using System;
using System.IO;
using System.Linq;
using VelmeMex.Encryption;
using VelmeMex.Licensing.Requests;
using System.Text;

namespace VelmeMex.Licensing.Local
{
    internal class LocalFile : File
    {
        /// <summary>
        /// Month and day are not zero-padded, and GetDate reads them back by splitting on hyphens.
        /// The lastaccessdate field is hashed in this same format.
        /// </summary>
        private const string DateFormat = "yyyy-M-d";
        internal string id;
        internal string application;
        internal string edition;
        internal long packageId;
        internal int allowedActivations;
        internal int noOfActivations;
        internal int customerId;
        internal string customerName;
        internal DateTime purchaseDate;
        internal DateTime lastAccessDate;
        internal DateTime expireDate;
        internal string modules;

        /// <summary>
        /// Used by the object initializer in FromActivationResponse. Path stays unset until Save
        /// gives one.
        /// </summary>
        public LocalFile() { }
        /// <summary>
        /// Load the content from an existing file.
        /// </summary>
        public static LocalFile FromPath(string path, string application)
        {
            // A missing file throws here, which is why GetFor checks that the file exists before
            // calling.
            if (!System.IO.File.Exists(path)) throw new Exception($"{path} not found!");

            var content = System.IO.File.ReadAllText(path);
            // Save encodes with the same XORString call, so reloading a saved file relies on
            // applying it twice giving back the original text.
            var decrypted = Encryptor.XORString(content);

            if (Validate(decrypted, path, application))
                return new LocalFile(decrypted, path);
            else
                return new InvalidLocalFile(path);
        }
        /// <summary>
        /// A missing numeric field comes back as an empty string and makes long.Parse or int.Parse
        /// throw. A missing or malformed date falls back to the current time instead.
        /// </summary>
        public LocalFile(string content, string path) {
            Path = path;
            id = GetFieldValue(content, "id");
            application = GetFieldValue(content, "application");
            edition = GetFieldValue(content, "edition");
            packageId = long.Parse(GetFieldValue(content, "packageid"));
            allowedActivations = int.Parse(GetFieldValue(content, "allowedactivations"));
            noOfActivations = int.Parse(GetFieldValue(content, "noofactivations"));
            customerId = int.Parse(GetFieldValue(content, "customerid"));
            customerName = GetFieldValue(content, "customername");
            purchaseDate = GetDate(GetFieldValue(content, "purchasedate"));
            expireDate = GetDate(GetFieldValue(content, "expiredate"));
            lastAccessDate = GetDate(GetFieldValue(content, "lastaccessdate"));          
            modules = GetFieldValue(content, "modules");

            // The first load on a day different from the stored last-access day increments the
            // count and rewrites the file with the real drive serial. For example, a stored
            // noofactivations of 4 becomes 5, and a second load that same day changes nothing.
            if (lastAccessDate.Date != Controller.dateNow.Date)
            {
                lastAccessDate = Controller.dateNow.Date;
                noOfActivations++;
                Save(path, "");
            }
        }

        /// <summary>
        /// Used when creating a new license file after an activation.
        /// </summary>
        /// <param name="id">The license id</param>
        public static LocalFile FromActivationResponse(string id, ActivationResponse response)
        {
            // Starts at one activation. Path is not set, so Save must be called with a path before
            // GetContent runs.
            return new LocalFile
            {
                id = id,
                application = Controller.application,
                edition = response.Edition,
                packageId = Controller.packageId,
                allowedActivations = response.AllowedActivations,
                noOfActivations = 1,
                customerId = response.CustomerId,
                customerName = response.CustomerFullName,
                purchaseDate = response.PurchaseDate,
                lastAccessDate = DateTime.Now,
                expireDate = response.ExpireDate,
                modules = response.Modules
            };
        }

        private string GetXmlCode(string name, string value)
        {
            // Builds the lowercase tag pair that GetBetween searches for, inserting the value as
            // is.
            return "<" + name.ToLowerInvariant() + ">" + value + "</" + name.ToLowerInvariant() + ">";
        }
        private static bool Validate(string content, string path, string application)
        {
            // Concatenates the values in HashCheckFieldNames order, which is the same order
            // GetContent concatenates them before hashing. Missing fields contribute empty
            // strings.
            var toHash = HashCheckFieldNames.ToList().Select(fieldName => GetFieldValue(content, fieldName)).Aggregate((a, b) => a + b);
            var hashedValues = Hash(toHash);

            var hash = GetFieldValue(content, "hash");

            if (hash != hashedValues) return false;

            // The application name is compared without regard to case.
            if (application.ToLowerInvariant() != GetFieldValue(content, "application").ToLowerInvariant())
                return false;

            // The serial comes from the drive the file sits on now. A file copied to another drive
            // fails unless it was saved with that drive's serial as the override.
            var drive = GetDrive(path);
            var serialFromFile = SystemManagement.GetDriveSerialNumber(drive);
            var serial = GetFieldValue(content, "volumeserial");
            if (serialFromFile != serial) return false;

            return true;
        }
        /// <summary>
        /// GetFieldValue lowercases these names, and their order fixes the hash input order.
        /// </summary>
        private static string[] HashCheckFieldNames => new string[] { "Id", "Application", "Edition", "PackageId", "AllowedActivations", "NoOfActivations", "VolumeSerial", "CustomerId", "LastAccessDate", "Modules" };
        private static string GetDrive(string path)
        {
            // Keeps the text before the first colon plus a colon. A path with no colon returns the
            // whole path with a colon added.
            return path.Split(new[] { ':' })[0] + ":";
        }
        private static string GetFieldValue(string content, string name) => GetBetween(content, "<" + name.ToLowerInvariant() + ">", "</" + name.ToLowerInvariant() + ">");
        private static string GetBetween(string content, string from, string to)
        {
            // Uses the first occurrence of each tag. If the closing tag comes before the opening
            // one, Substring gets a negative length and throws.
            if (!content.Contains(from)) return string.Empty;
            if (!content.Contains(to)) return string.Empty;

            var index = content.IndexOf(from) + from.Length;
            return content.Substring(index, content.IndexOf(to) - index);
        }
        private static string Hash(string s)
        {
            // Appends the decimal code of each character, so "Ab" gives "6598".
            string ret = "";
            foreach (char c in s)
            {
                ret += (int)c;
            }
            return ret;
        }
        /// <summary>
        /// Path is set first because GetContent needs it to find the drive. A non-empty override
        /// replaces the drive serial that is both stored and hashed.
        /// </summary>
        public bool Save(string path, string overrideDriveSerialNumber = "")
        {
            Path = path;
            var decryptedContent = GetContent(overrideDriveSerialNumber);
            var encryptedContent = Encryptor.XORString(decryptedContent);
            // Clearing the hidden attribute first matters because WriteAllText can fail on a
            // hidden file. The hidden attribute is added back after writing.
            if (System.IO.File.Exists(path)) System.IO.File.SetAttributes(path, FileAttributes.Normal);
            var folder = System.IO.Path.GetDirectoryName(path);
            if (!Directory.Exists(folder)) Directory.CreateDirectory(folder);
            System.IO.File.WriteAllText(path, encryptedContent);
            System.IO.File.SetAttributes(path, System.IO.File.GetAttributes(path) | FileAttributes.Hidden);
            return true;
        }
        private string GetContent(string overrideDriveSerialNumber="")
        {
            var sb = new StringBuilder();
            sb.Append(GetXmlCode("id", id));
            sb.Append(GetXmlCode("application", application));
            sb.Append(GetXmlCode("edition", edition));
            sb.Append(GetXmlCode("packageid", packageId.ToString()));
            sb.Append(GetXmlCode("allowedactivations", allowedActivations.ToString()));
            sb.Append(GetXmlCode("noofactivations", noOfActivations.ToString()));
            sb.Append(GetXmlCode("customerid", customerId.ToString()));
            sb.Append(GetXmlCode("customername", customerName));
            sb.Append(GetXmlCode("purchasedate", purchaseDate.ToString(DateFormat)));
            sb.Append(GetXmlCode("lastaccessdate", lastAccessDate.ToString(DateFormat)));
            sb.Append(GetXmlCode("expiredate", expireDate.ToString(DateFormat)));            

            // The drive letter comes from Path, so a file built by FromActivationResponse must
            // reach GetContent through Save.
            if (Path == null) throw new Exception("Path must be set here!");
            var drive = GetDrive(Path);            
            var driveSerialNumber = SystemManagement.GetDriveSerialNumber(drive);
            if (!string.IsNullOrEmpty(overrideDriveSerialNumber))
                driveSerialNumber = overrideDriveSerialNumber;

            sb.Append(GetXmlCode("volumeserial", driveSerialNumber));
            sb.Append(GetXmlCode("modules", modules));

            // Same order as HashCheckFieldNames, so the file written here passes Validate on the
            // same drive.
            var toHash = id + application + edition + packageId.ToString() + allowedActivations.ToString() + noOfActivations.ToString() + driveSerialNumber + customerId.ToString() + lastAccessDate.ToString(DateFormat) + modules;
            var hashedValues = Hash(toHash);
            sb.Append(GetXmlCode("hash", hashedValues));

            return sb.ToString();            
        }
        public static LocalFile GetFor(string application)
        {
            // The default location is the application-data folder, a subfolder named by the
            // literal string, then the application name, holding <application>.lic. The folder is
            // created if absent.
            var licenseRoot = System.IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "VelmeMex");
            var libFolder = System.IO.Path.Combine(licenseRoot, application);
            if (!System.IO.Directory.Exists(libFolder)) Directory.CreateDirectory(libFolder);

            var localDefaultPath = System.IO.Path.Combine(libFolder, $"{application}.lic");
            if (System.IO.File.Exists(localDefaultPath))
            {                
                return LocalFile.FromPath(localDefaultPath, application);
            }
            
            // Only removable drives are scanned and the first match wins. Null is returned when no
            // file is found anywhere.
            foreach (DriveInfo drive in DriveInfo.GetDrives())
            {
                if (drive.DriveType != DriveType.Removable)
                {
                    continue;
                }
                var path = System.IO.Path.Combine(drive.RootDirectory.Name, $"{application}.lic");
                if (System.IO.File.Exists(path))
                {   
                    return LocalFile.FromPath(path, application);
                }
            }
            return null;
        }
        /// <summary>
        /// Empty input, missing parts or out-of-range values all fall back to the current date and
        /// time.
        /// </summary>
        private static DateTime GetDate(string date)
        {
            try
            {
                var split = date.Split(new[] { '-' });
                int year = int.Parse(split[0]);
                int month = int.Parse(split[1]);
                int day = int.Parse(split[2]);

                return new DateTime(year, month, day);
            }
            catch
            {
                return DateTime.Now;
            }
        }
    }
}
