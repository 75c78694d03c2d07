/*
 * Declares a contract for objects that hand out their estimation entries as Item lists.
 */
using System.Collections.Generic;

namespace VelmeMex.QuantityEstimation
{
    public interface ICountable
    {
        List<Item> GetQuantityEstimationItems();
    }
}
