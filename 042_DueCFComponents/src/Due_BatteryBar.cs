/*
 * The battery bar under the name the forms and Due_StatusMeters use: the simple battery bar.
 */
namespace Due.CF.Components
{
    public class Due_BatteryBar : Due_SimpleBatteryBar
    {
    }
}
