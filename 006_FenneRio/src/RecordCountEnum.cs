/*
 * Record count choices whose values equal the count they name.
 */
namespace FenneRio
{
    public enum RecordCountEnum
    {
        One = 1, // 0x00000001
        Ten = 10, // 0x0000000A
        OneHundred = 100, // 0x00000064
        /// <summary>
        /// All is zero, so it is not a count.
        /// </summary>
        All = 0
    }
}
