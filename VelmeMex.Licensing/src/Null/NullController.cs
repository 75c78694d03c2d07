namespace VelmeMex.Licensing.Null
{
    /// <summary>
    /// Controller to be used when a license file is not present.
    /// </summary>
    class NullController : Controller
    {
        /// <summary>
        /// Ignores the file and returns a NotFound license with the no-license restrictions for the
        /// current language and application.
        /// </summary>
        internal override License LoadLicense(File file)
        {
            return new NullLicense()
            {
                Restrictions = Restrictions.ForNoLicense(License.Language, Controller.application),
                Status = Status.NotFound
            };
        }

        /// <summary>
        /// With no license there is nothing to release, start or stop.
        /// </summary>
        internal override void ReleaseLicense() { }

        internal override void Start() { }

        internal override void Stop() { }
    }
}
