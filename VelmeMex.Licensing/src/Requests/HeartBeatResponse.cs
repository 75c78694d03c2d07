/*
 * Holds a server's answer to a heartbeat as a Status plus an ordered list of named fields, built
 * from a dictionary or step by step with WithField and WithFields. GetFieldValue turns a field
 * into text for prompt templates and for the heartbeat interval, and GetExpireDate returns the raw
 * date. ToUserPromptMessage picks a localized template by Status and fills its placeholders from
 * the same fields. A field that is absent therefore shows up as an empty string in the message.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Text;
using VelmeMex.Encryption;

namespace VelmeMex.Licensing.Requests
{
    internal class HeartBeatResponse
    {
        /// <summary>
        /// Field name shared by GetExpireDate and ExpiredMessage; HasField matches it
        /// case-sensitively.
        /// </summary>
        const string ExpireDate = "ExpireDate";

        public NetLicenseResponseStatus Status;
        /// <summary>
        /// A list rather than a dictionary, so duplicate names are allowed; each lookup takes the
        /// first match.
        /// </summary>
        public List<Tuple<string, object>> Fields;

        public HeartBeatResponse(NetLicenseResponseStatus status)
        {
            Status = status;
            Fields = new List<Tuple<string, object>>();
        }

        /// <summary>
        /// Status keeps the enum's default until FromFieldValues or a caller assigns it.
        /// </summary>
        public HeartBeatResponse()
        {
            Fields = new List<Tuple<string, object>>();
        }

        public static HeartBeatResponse FromFieldValues(Dictionary<string,object> fieldValues)
        {
            var hbr = new HeartBeatResponse();
            foreach(var fv in fieldValues)
            {
                if(fv.Key== "Status")
                {
                    // The value is unboxed, so it must be a boxed NetLicenseResponseStatus; a
                    // string or a date under "Status" throws InvalidCastException. Status is never
                    // added to Fields.
                    hbr.Status = (NetLicenseResponseStatus)fv.Value;
                }
                else
                {
                    // All other keys are kept in the dictionary's enumeration order.
                    hbr.Fields.Add(new Tuple<string, object>(fv.Key, fv.Value));
                }
            }

            return hbr;
        }
        

        /// <summary>
        /// Compares Status alone: responses with the same Status but different fields count as the
        /// same, two nulls are equal, and one null is never equal to a non-null.
        /// </summary>
        public static bool Same(HeartBeatResponse a, HeartBeatResponse b)
        {
            if (a == null && b == null) return true;
            else if (a == null && b != null) return false;
            else if (a != null && b == null) return false;
            else
                return a.Status == b.Status;
        }

        /// <summary>
        /// Exact, case-sensitive match, unlike the case-insensitive lookups below.
        /// </summary>
        private bool HasField(string name) => Fields.Any(f => f.Item1 == name);

        public string GetFieldValue(string fieldName)
        {
            // Case-insensitive first match, so a request for "licenseid" finds "LicenseId"; no
            // match gives an empty string.
            var field = Fields.FirstOrDefault(f => f.Item1.ToLowerInvariant() == fieldName.ToLowerInvariant());
            if (field == null) return String.Empty;

            // Dates use d/M/yyyy, where '/' is the current culture's date separator and day and
            // month have no leading zeros, so day 5 of month 3 becomes 5/3/ followed by the
            // four-digit year.
            return field.Item2 is DateTime ?
                ((DateTime)field.Item2).ToString("d/M/yyyy") : 
                field.Item2.ToString();
        }

        public DateTime? GetExpireDate()
        {
            // The name must match "ExpireDate" exactly here, even though the search that follows
            // ignores case.
            if (!HasField(ExpireDate)) return null;

            var field = Fields.FirstOrDefault(f => f.Item1.ToLowerInvariant() == "expiredate");
            if (field == null) return null;

            // The stored value must be a DateTime, or this cast throws.
            return (DateTime)field.Item2;
        }

        public string ToUserPromptMessage(string language)
        {
            var userMessageFuncs = new Dictionary<NetLicenseResponseStatus, Func<string, string>>()
            {
                { NetLicenseResponseStatus.Dropped, DroppedMessage},
                { NetLicenseResponseStatus.Expired, ExpiredMessage},
                { NetLicenseResponseStatus.NotASubscriptionLicenseId, NotASubscriptionMessage},
                { NetLicenseResponseStatus.NotForThisApplication, NotForThisApplicationMessage},
                { NetLicenseResponseStatus.LicenseIdNotFound, LicenseIdNotFound},
                { NetLicenseResponseStatus.InvalidHeartBeat, InvalidHeartBeat},
                { NetLicenseResponseStatus.UsedByAnotherUser, AskToDropOtherUser},
                { NetLicenseResponseStatus.AbnormalStatus, AbnormalStatus},
            };

            // Only the eight statuses above have a message; any other Status, such as Ok or
            // OkOtherUserDropped, makes this lookup throw KeyNotFoundException.
            return userMessageFuncs[Status](language);
        }

        /// <summary>
        /// User and Machine name whoever now holds the license.
        /// </summary>
        private string DroppedMessage(string language) =>
            Message(language, "SubscriptionLicenseDroppedUserMessage", 
                "LicenseId", 
                "User",  
                "Machine");

        /// <summary>
        /// The date is formatted by GetFieldValue, so it follows the d/M/yyyy rule.
        /// </summary>
        private string ExpiredMessage(string language) =>
            Message(language, "SubscriptionHasExpired", "LicenseId", ExpireDate);

        private string NotASubscriptionMessage(string language) =>
           Message(language, "NotASubscriptionLicense", "LicenseId");

        private string NotForThisApplicationMessage(string language) =>
           Message(language, "LicenseNotForThisApplication", 
               "LicenseId",
               "Application",
               "OtherApplication");

        private string LicenseIdNotFound(string language) =>
           Message(language, "LicenseIDNotFound", "LicenseId");

        /// <summary>
        /// The template takes no arguments.
        /// </summary>
        private string InvalidHeartBeat(string language) =>
           Message(language, "InvalidHeartbeat");

        private string AskToDropOtherUser(string language)
        {
            // The template uses {1} twice, and both uses take the one User value.
            return Message(language,
                "AskToDropOtherUser", //:Η άδεια χρήσης {0} χρησιμοποιείται αυτή τη στιγμή από το χρήστη {1} στο μηχάνημα {2}. Μόνο ένας χρήστης κάθε χρονική στιγμή επιτρέπεται να χρησιμοποιεί τη συνδρομητική άδεια χρήσης. Συνεχίζοντας (απαντώντας 'Ναι') η άδεια χρήσης θα ανακληθεί από το χρήστη {1} για όσο χρόνο τη χρησιμοποιείτε εσείς.\r\n\r\nΘέλετε να συνεχίσετε;"
                "LicenseId", "User", "Machine"
                );
        }

        private string AbnormalStatus(string language) =>
            Message(language, 
                "AbnormalStatus",
                "LicenseId");

        private string Message(string language, string templateKey, params string[] fields)
        {
            // A new Localizer for the LicenseManager resources is created on every call.
            var l = new VelmeMex.Localization.Localizer(language, "LicenseManager");
            // Each name goes through GetFieldValue, and array order sets the placeholder number:
            // Dropped passes LicenseId, User and Machine as {0}, {1} and {2}.
            var templateFields = fields.Select(f => GetFieldValue(f)).ToArray();

            return l.GetString(templateKey, templateFields);
        }

        public int GetServerDefinedHeartbeatInterval()
        {
            var interval = this.GetFieldValue("HeartBeatIntervalSeconds");
            // A missing field gives 5, the same wait as NullResponse_TryAgain; a value of 30
            // parses to 30, and non-numeric text makes int.Parse throw FormatException.
            if (string.IsNullOrEmpty(interval))
                return 5;
            else
                return int.Parse(interval);
        }

        public HeartBeatResponse WithField(string fieldName, object value)
        {
            // Appends without replacing a field of the same name, and because lookups take the
            // first match, the earlier value still wins.
            Fields.Add(new Tuple<string, object>(fieldName, value));
            return this;
        }

        public HeartBeatResponse WithFields(List<Tuple<string,object>> fieldValues)
        {
            // Appends in list order; returning this lets calls be chained.
            Fields.AddRange(fieldValues);
            return this;
        }

        public HeartBeatResponse WithFields(Dictionary<string, object> fieldValues)
        {
            // Order follows the dictionary's enumeration.
            foreach (var f in fieldValues) Fields.Add(new Tuple<string, object>(f.Key, f.Value));
            return this;
        }
    }
}
