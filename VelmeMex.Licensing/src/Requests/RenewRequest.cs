/*
 * Activation-family request whose ActionString is "Renew"; its fields come from ActivationRequest.
 */
using System.Net.Http;
using VelmeMex.Encryption;
using VelmeMex.Licensing.Net;
using Newtonsoft.Json;
using System.Net.Http.Headers;

namespace VelmeMex.Licensing.Requests
{
    class RenewRequest : ActivationRequest
    {
        public override string ActionString => "Renew";
    }
}
