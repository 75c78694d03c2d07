/*
 * License whose title bar wraps the localized NoLicenseFound text in parentheses.
 */
namespace VelmeMex.Licensing.Null
{
    class NullLicense : License
    {
        public override string TitleBarText
        {
            get
            {
                return "(" + GetString("NoLicenseFound") + ")";
            }
        }
    }
}
