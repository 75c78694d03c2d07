/*
 * Declares a read-only string key that implementing types expose for grouping.
 */
namespace VelmeMex.QuantityEstimation
{
    public interface IBoqGroupable
    {
        string BoqGroupingKey { get; }
    }
}
