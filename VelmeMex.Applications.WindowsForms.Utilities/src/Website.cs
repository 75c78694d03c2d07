/*
 * Keeps the website's base address in one place for this assembly.
 */
namespace VelmeMex.Applications.WindowsForms.Utilities
{
    internal class Website
    {
        /// <summary>
        /// Being const, this value is compiled into each place that uses it.
        /// </summary>
        public const string BaseUrl = "https://www.velmemex.example";
    }
}
