/*
 * Activation-family request whose ActionString is "Activate"; its payload comes entirely from
 * ActivationRequest.
 */
using System.Net.Http;
using VelmeMex.Encryption;
using System.Runtime.Serialization.Json;
using VelmeMex.Licensing.Net;
using Newtonsoft.Json;
using System.Net.Http.Headers;

namespace VelmeMex.Licensing.Requests
{
    class ActivateRequest : ActivationRequest
    {
        public override string ActionString => "Activate";
    }
}
