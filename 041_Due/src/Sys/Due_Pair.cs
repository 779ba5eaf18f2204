/*
 * Mutable generic holder of two values of independent types, set at construction or later.
 */
namespace Due.Sys
{
    public class Due_Pair<T, U>
    {
        public Due_Pair()
        {
        }

        public Due_Pair(T first, U second)
        {
            this.First = first;
            this.Second = second;
        }

        public T First { get; set; }

        public U Second { get; set; }
    }
}
