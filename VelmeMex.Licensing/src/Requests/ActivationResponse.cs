/*
 * Server reply to an activation-family request, filled by reflection from a name-to-value
 * dictionary.
 */
using System;
using System.Collections.Generic;
using VelmeMex.Encryption;

namespace VelmeMex.Licensing.Requests
{
    internal class ActivationResponse
    {
        public int CustomerId { get; set; }
        public int AllowedActivations { get; set; }
        public ActivationResult Result { get; set; }
        public string CustomerFullName { get; set; }
        public DateTime PurchaseDate { get; set; }
        public DateTime ExpireDate { get; set; }
        public string Edition { get; set; }
        public DateTime EndOfUsageDate { get; set; }
        public string ComputerName { get; set; }
        public string UserName { get; set; }
        public string VolumeSerial { get; set; }
        public DateTime TimeStamp { get; set; }
        public string Modules { get; set; }
        public string Type { get; set; }

        public static ActivationResponse FromFieldValues(Dictionary<string,object> fieldValues)
        {
            var response = new ActivationResponse();

            // Each public property is set when its exact name is a key; keys with no matching
            // property are ignored, and properties with no key keep their defaults.
            foreach(var prop in typeof(ActivationResponse).GetProperties())
            {
                // Enum properties such as Result go through Enum.ToObject, so an integer 2 becomes
                // the ActivationResult whose value is 2; every other value is assigned unchanged,
                // and SetValue throws if its runtime type does not fit the property.
                if (fieldValues.ContainsKey(prop.Name)) 
                    prop.SetValue(response,prop.PropertyType.IsEnum ? Enum.ToObject(prop.PropertyType, fieldValues[prop.Name]) : fieldValues[prop.Name]);
            }
            return response;
        }

        /// <summary>
        /// Reply for a rejected license ID; only Result is set and everything else keeps its
        /// default.
        /// </summary>
        public static ActivationResponse InvalidId() => new ActivationResponse() { Result = ActivationResult.InvalidId };
    }
}
