namespace VelmeMex.Licensing
{
    /// <summary>
    /// Represents the method that will prompt the user when there is
    /// a licensing issue to resolve.
    /// </summary>
    /// <param name="message">Message to the user about the issue at hand.</param>
    /// <param name="caption">Title of the prompt.</param>
    /// <param name="icon">The icon of the prompt.</param>
    /// <param name="buttons">The buttons of the prompt.</param>
    /// <returns>What the user wants to do.</returns>
    public delegate System.Windows.Forms.DialogResult UserPromptDelegate(
        string message,
        string caption,
        System.Windows.Forms.MessageBoxIcon icon,
        System.Windows.Forms.MessageBoxButtons buttons
    );
}
