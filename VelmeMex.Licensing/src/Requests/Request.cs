/*
 * Base for outgoing requests; every instance's Site_Utilities_Pass field starts out as the shared
 * Password constant.
 */
using Newtonsoft.Json;
using VelmeMex.Encryption;
using VelmeMex.Licensing.Requests;

namespace VelmeMex.Licensing.Requests
{
    internal class Request
    {
        public const string Password = "<site-utilities-password>";
        /// <summary>
        /// Fixed static value
        /// </summary>
        public string Site_Utilities_Pass = Request.Password;
    }
}
