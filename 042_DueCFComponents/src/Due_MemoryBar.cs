/*
 * The memory bar under the name the forms and Due_StatusMeters use: the simple memory bar.
 */
namespace Due.CF.Components
{
    public class Due_MemoryBar : Due_SimpleMemoryBar
    {
    }
}
