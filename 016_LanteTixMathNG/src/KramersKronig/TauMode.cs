/*
 * Modes for choosing tau: fixed number, percentage, linear search or binary search.
 */
namespace LanteTix.MathNG.KramersKronig
{
    public enum TauMode
    {
        FixedNumber,
        Percentage,
        LinearSearch,
        BinarySearch
    }
}
