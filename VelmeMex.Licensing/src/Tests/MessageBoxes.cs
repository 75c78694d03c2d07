/*
 * Records every prompt the licensing code raises and answers each one from a preset list, so tests
 * can check exactly which dialogs appeared and in what order.
 */
namespace VelmeMex.Licensing.Tests
{
    using System;
    using System.Collections.Generic;
    using System.Windows.Forms;

    using Microsoft.VisualStudio.TestTools.UnitTesting;

    internal class MessageBoxes
    {
        public List<MessageBox> Boxes { get; } = new List<MessageBox>();
        /// <summary>
        /// Answers are handed out by position: the n-th prompt receives answers[n-1].
        /// </summary>
        private DialogResult[] answers;

        public MessageBoxes(params DialogResult[] answers)
        {
            this.answers = answers;
        }

        /// <summary>
        /// With no answers, the first prompt throws, so this fits tests that expect no dialog at
        /// all.
        /// </summary>
        public static MessageBoxes None()
            => new MessageBoxes();

        public static MessageBoxes OKOnce()
            => new MessageBoxes(DialogResult.OK);

        public static MessageBoxes OKTwice()
            => new MessageBoxes(DialogResult.OK, DialogResult.OK);

        /// <summary>
        /// Each read of this property builds a new delegate, but all of them share the same Boxes
        /// list. Arguments are stored in the order message, caption, icon, buttons.
        /// </summary>
        public UserPromptDelegate UserPrompt => (t, c, i, b) =>
        {
            Boxes.Add(new MessageBox(t, c, i, b));
            // Adding first makes Boxes.Count the 1-based number of this prompt; once it exceeds
            // answers.Length the lookup throws IndexOutOfRangeException.
            return answers[Boxes.Count - 1];
        };

        public void AssertSingle(string message, string caption, MessageBoxIcon icon,
            MessageBoxButtons buttons)
        {
            // Checking the count first catches both missing and extra dialogs before Boxes[0] is
            // read.
            Assert.AreEqual(1, Boxes.Count);
            Boxes[0].AssertIs(message, caption, icon, buttons);
        }

        /// <summary>
        /// index is zero-based and is not range-checked here, so an index past the recorded dialogs
        /// throws.
        /// </summary>
        public void AssertIs(int index, string message, string caption, MessageBoxIcon icon,
            MessageBoxButtons buttons)
        {
            Boxes[index].AssertIs(message, caption, icon, buttons);
        }

        public void AssertCount(int count)
            => Assert.AreEqual(count, Boxes.Count);
    }

    internal class MessageBox
    {
        public string Message;
        public string Caption;
        public MessageBoxIcon Icon;
        public MessageBoxButtons Buttons;

        public MessageBox(string message, string caption, MessageBoxIcon icon,
            MessageBoxButtons buttons)
        {
            Message = message;
            Caption = caption;
            Icon = icon;
            Buttons = buttons;
        }

        /// <summary>
        /// Fields are compared in order, so the first mismatch ends the check and is the one
        /// reported.
        /// </summary>
        public void AssertIs(string message, string caption, MessageBoxIcon icon,
            MessageBoxButtons buttons)
        {
            Assert.AreEqual(message, Message);
            Assert.AreEqual(caption, Caption);
            Assert.AreEqual(icon, Icon);
            Assert.AreEqual(buttons, Buttons);
        }
    }
}
