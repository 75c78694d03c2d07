/*
 * Common payload of the activation-family requests: license ID, application, package, and user and
 * machine identifiers. The Activate, Deactivate and Renew subclasses set only ActionString, and
 * all of them carry Site_Utilities_Pass from Request.
 */
using Newtonsoft.Json;
using System.Net.Http;
using System.Net.Http.Headers;
using System.Runtime.Serialization.Json;
using VelmeMex.Encryption;
using VelmeMex.Licensing.Net;

namespace VelmeMex.Licensing.Requests
{
    internal abstract class ActivationRequest : Request
    {
        public abstract string ActionString { get; }

        public string Lic_Id { get; set; }
        public string Application { get; set; }
        public string Package_Id { get; set; }
        public string User_Name { get; set; }
        public string Computer_Name { get; set; }
        public string Motherboard_Id { get; set; }
        public string Machine_Manufacturer { get; set; }
        public string Filename { get; set; }
        public string Volume_Serial { get; set; }
    }
}
