/*
 * Turns numeric readings into Windows Forms label feedback by comparing a value with a maximum or
 * minimum threshold. The result is shown either as a colored LED image on the label or as a lime
 * or red background. Every LED helper goes through SwitchLabelLED, which gets its bitmap from
 * Imaging.Utils.GetLedImage. The GetColorValue methods only return the chosen color, so callers
 * can apply it themselves. A separate helper captures the primary screen.
 */
using System;
using System.Windows.Forms;
using System.Linq;
using VelmeMex.Imaging;
using System.Drawing;

namespace VelmeMex.Imaging.WindowsForms
{
	/// <summary>
	/// Provides definition of different User Interface utilities
	/// </summary> 
    public class Utils
    {
        public Utils()
        {
        }

        public static void SwitchLabelLED(Label Label, Color Color, bool lLedOn = true, ContentAlignment LEDAlign = ContentAlignment.MiddleLeft)
        {
            // If GetLedImage returns null, the label is left untouched, so any earlier LED image
            // stays visible instead of being cleared.
            Image img = Imaging.Utils.GetLedImage(Color, lLedOn);

            if (img!=null)
            {
                Label.ImageAlign = LEDAlign;
                Label.Image = img;
            }
        }

        /// <summary>
        /// Capture screen for build in help system feature
        /// </summary>
        /// <returns>Returns Image from current screen</returns>
        public static Image CaptureScreen()
        {
            //Creating a new Bitmap object
            var captureBitmap = new Bitmap(Screen.PrimaryScreen.WorkingArea.Width, Screen.PrimaryScreen.WorkingArea.Height);
            //Creating a New Graphics Object
            var captureGraphics = Graphics.FromImage(captureBitmap);
            //Copying Image from The Screen
            captureGraphics.CopyFromScreen(0, 0, 0, 0, captureBitmap.Size);
            // Only the Graphics object is disposed here; the returned bitmap belongs to the
            // caller. The copy starts at screen origin 0,0 and uses the size of the working area.
            captureGraphics.Dispose();

            return captureBitmap;
        }

        public static void CompareToMaxValueAndSetLabelWithLED(Label Label, double nValue, double nMaxValue)
        {
            // Example with a maximum of 100: a value of 100 or more gives red, 95 up to just below
            // 100 gives yellow, and anything below 95 gives green. The LED is placed on the right
            // of the label.
            if (nValue >= nMaxValue)
                SwitchLabelLED(Label, Color.Red, true, ContentAlignment.MiddleRight);
            else if (nValue >= 0.95 * nMaxValue)
                SwitchLabelLED(Label, Color.Yellow, true, ContentAlignment.MiddleRight);
            else
                SwitchLabelLED(Label, Color.Green, true, ContentAlignment.MiddleRight);

        }
        public static void CompareToMaxValueAndSetLabelColor(Label Label, double nValue, double nMaxValue)
        {
            // A value equal to the maximum counts as over the limit and turns the label red. The
            // foreground stays blue in both cases.
            if (nValue < nMaxValue)
            {
                Label.BackColor = Color.Lime;
                Label.ForeColor = Color.Blue;
            }
            else
            {
                Label.BackColor = Color.Red;
                Label.ForeColor = Color.Blue;
            }
        }

        public static void CompareToMinValueAndSetLabelWithLED(Label Label, double nValue, double nMinValue)
        {
            // Example with a minimum of 20: a value of 20 or less gives red, above 20 up to 21
            // gives yellow, and above 21 gives green.
            if (nValue <= nMinValue)
                SwitchLabelLED(Label, Color.Red, true, ContentAlignment.MiddleRight);
            else if (nValue <= 1.05 * nMinValue)
                SwitchLabelLED(Label, Color.Yellow, true, ContentAlignment.MiddleRight);
            else
                SwitchLabelLED(Label, Color.Green, true, ContentAlignment.MiddleRight);

        }
        public static void CompareToMinValueAndSetLabelColor(Label Label, double nValue, double nMinValue)
        {
            // A value exactly at the minimum passes and turns the label lime, whereas the LED
            // variant shows red for equality.
            if (nValue >= nMinValue)
            {
                Label.BackColor = Color.Lime;
                Label.ForeColor = Color.Blue;
            }
            else
            {
                Label.BackColor = Color.Red;
                Label.ForeColor = Color.Blue;
            }
        }
        public static void ComparePreciselyToMinValueAndSetLabelWithLED(Label Label, double nValue, double nMinValue)
        {
            // There is no warning band here. Only a value strictly below the minimum is red, and
            // equality shows green.
            if (nValue < nMinValue)
                SwitchLabelLED(Label, Color.Red, true, ContentAlignment.MiddleRight);
            else
                SwitchLabelLED(Label, Color.Green, true, ContentAlignment.MiddleRight);

        }
        public static Color GetColorValueFromMax(double nValue, double nMaxValue)
        {
            // The yellow band here is 80%, wider than the 95% used by the LED variant. For
            // example, a maximum of 50 gives yellow from 40 upward.
            if (nValue >= nMaxValue)
                return Color.Red;
            else if (nValue >= 0.8 * nMaxValue)
                return Color.Yellow;
            else
                return Color.Green;
        }
        public static Color GetColorValueFromMin(double nValue, double nMinValue)
        {
            // Uses the same thresholds as CompareToMinValueAndSetLabelWithLED but returns the
            // color without touching a label.
            if (nValue <= nMinValue)
                return Color.Red;
            else if (nValue <= 1.05 * nMinValue)
                return Color.Yellow;
            else
                return Color.Green;
        }
        public static Color GetColorValuePreciselyTFromMin(double nValue, double nMinValue)
        {
            // Returns only two colors, matching ComparePreciselyToMinValueAndSetLabelWithLED.
            if (nValue < nMinValue)
                return Color.Red;
            else
                return Color.Green;
        }

    }
}
