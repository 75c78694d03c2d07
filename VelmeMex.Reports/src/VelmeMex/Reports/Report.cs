/*
 * Enumerations that choose where a report goes and which date it shows.
 */
namespace VelmeMex.Reports
{
    public enum ReportDestination
    {
        Screen = 1,
        Printer = 2,
    }

    public enum ReportsDate
    {
        Current,
        Custom,
        None,
    }
}
