/*
 * Holds the values loaded from a LocalFile and turns its Status into title-bar text, showing
 * remaining activations as the days left.
 */
using System;
using System.Collections.Generic;

namespace VelmeMex.Licensing.Local
{  
    internal class LocalLicense : License
    {
        internal int AllowedActivations;
        internal int NoOfActivations;
        internal DateTime PurchaseDate;
        /// <summary>
        /// This can go negative, and LocalController treats anything below zero as no activations
        /// left. For example, 30 allowed and 28 used gives 2.
        /// </summary>
        internal int RemainingActivations => AllowedActivations - NoOfActivations;

        public override string TitleBarText
        {
            get
            {
                var messages = new Dictionary<Status, Func<string>>()
                {
                    { Status.Ok, () => { var daysLeft = ""; 
                            // The remaining count appears only when fewer than 100 activations are
                            // allowed. At zero the no-more text replaces it whatever the allowed
                            // count is.
                            if (AllowedActivations < 100) daysLeft = $" ({GetString("DaysLeft", RemainingActivations.ToString())})";
                            if (RemainingActivations == 0) daysLeft = $" ({GetString("NoMoreDaysLeft")})";
                            return $"{Edition}{daysLeft}";
                        }
                    },
                    { Status.InvalidFileContents, () => GetString("LicenseInvalidFile_StatusBar") },
                    { Status.DifferentPackageId, () => GetString("LicenseNeedsRenewal")  },
                    { Status.NoMoreActivationsLeft, () => GetString("LicenseUsageExpired", Id)  }
                };

                // A Status with no entry here, such as NetLicenseInitializing, makes the lookup
                // throw KeyNotFoundException.
                return messages[Status].Invoke();
            }
        }
        internal void LoadFrom(LocalFile file)
        {
            Edition = file.edition;
            CustomerName = file.customerName;
            Id = file.id;
            CustomerId = file.customerId;
            AllowedActivations = file.allowedActivations;
            NoOfActivations = file.noOfActivations;
            PurchaseDate = file.purchaseDate;
            ExpireDate = file.expireDate;
            Modules = file.modules;
        }
    }
}
