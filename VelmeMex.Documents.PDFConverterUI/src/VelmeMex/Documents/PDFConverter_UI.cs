/*
 * Renders a Document to a PDF in the temp folder under a fresh GUID file name, optionally copies
 * it to a caller-supplied path, then opens it or sends it to the shell "print" verb. A wait form
 * is shown while the PDF is written and closed in a finally block, so it goes away even when
 * writing throws. Messages come from a localized string table picked by the current application
 * language.
 */
using System;
using System.Diagnostics;
using VelmeMex.Localization;
using VelmeMex.Licensing;
using VelmeMex.WindowsForms;

namespace VelmeMex.Documents
{
    public class PDFConverter_UI
    {
        private LocalizedStrings _Strings;
        private WaitForm _WaitForm;

        public PDFConverter_UI()
        {
            // The table name joins a fixed prefix with the language, e.g. language "de" gives
            // "common\DocumentLauncher_de".
            _Strings = new LocalizedStrings("common\\DocumentLauncher_" + VelmeMex.Applications.Application.Current.Language);
        }

        public void ProduceView(Document Doc, string CopyToPath = null,
                                bool OpenAfterProductionFinished = true)
        {
            string outFdr;

            _WaitForm = new WaitForm(_Strings["%%Message_GatheringData%%"], _Strings["%%Message_PleaseWait%%"], WaitForm.WaitImages._32x32, 0);
            _WaitForm.Show();
            PDFConverter converter;
            converter = new PDFConverter(License.Instance.WatermarkText1, PDFConverter.Modes.Default, PdfAType.None);
            // A new GUID per call keeps parallel calls from writing the same temp file; nothing
            // here deletes it afterwards.
            outFdr = System.IO.Path.Combine(System.IO.Path.GetTempPath(), Guid.NewGuid().ToString() + ".pdf");
            try
            {
            converter.WritePdf(Doc, outFdr);

            if (CopyToPath != null)
            {
                try
                {
                    // Copy overwrites an existing target; if it fails, the exception is swallowed
                    // and outFdr still points at the temp file, which is then opened instead.
                    System.IO.File.Copy(outFdr, CopyToPath, true);
                    outFdr = CopyToPath;
                }
                catch (Exception)
                {
                }
            }

            if (OpenAfterProductionFinished)
            {
                try
                {
                    Process.Start(outFdr);
                }
                catch (Exception)
                {
                    // If the shell cannot open the PDF, the folder is shown with the file selected
                    // instead.
                    FileSystem.FileSystem.OpenFolderFocusFile(outFdr);
                }
            }
            }
            finally
            {
                _WaitForm.Close();
            }
        }

        public void ProducePrint(Document Doc, string CopyToPath = null)
        {
            string outFdr;

            _WaitForm = new WaitForm(_Strings["%%Message_GatheringData%%"], _Strings["%%Message_PleaseWait%%"], WaitForm.WaitImages._32x32, 0);
            _WaitForm.Show();
            PDFConverter converter;
            converter = new PDFConverter(License.Instance.WatermarkText1, PDFConverter.Modes.Default, PdfAType.None);
            outFdr = System.IO.Path.Combine(System.IO.Path.GetTempPath(), Guid.NewGuid().ToString() + ".pdf");
            try
            {
            converter.WritePdf(Doc, outFdr);

            if (CopyToPath != null)
            {
                try
                {
                    System.IO.File.Copy(outFdr, CopyToPath, true);
                    outFdr = CopyToPath;
                }
                catch (Exception)
                {
                }
            }

            }
            finally
            {
                _WaitForm.Close();
            }

            // This runs after the finally block, so an exception from WritePdf skips printing
            // entirely, while a failed copy still prints the temp file.
            ProcessStartInfo startInfo;
            startInfo = new ProcessStartInfo();
            startInfo.UseShellExecute = true;
            // UseShellExecute is required for the "print" verb, which hands the file to whatever
            // program the shell has registered for printing PDFs.
            startInfo.Verb = "print";
            startInfo.WindowStyle = ProcessWindowStyle.Hidden;
            startInfo.FileName = outFdr;
            try
            {
                Process.Start(startInfo);
            }
            catch (Exception)
            {
                FileSystem.FileSystem.OpenFolderFocusFile(outFdr);
            }
        }

        private void UpdateWaitingForm(object sender, Section Section, int StartPage, double Completed)
        {
            // Completed is rounded to the nearest integer, e.g. 42.6 becomes 43, before it is
            // passed to the wait form.
            _WaitForm.UpdateMessage("", _Strings["%%Message_WritingReport%%"] + Environment.NewLine + Section.Title,
                                    Convert.ToInt32(Math.Round(Completed)), -1);
        }

        private void UpdateWaitingFromImg(object sender, string image, string owner)
        {
            // Unlike the section handler, both numeric arguments here are -1.
            _WaitForm.UpdateMessage("", _Strings["%%Message_WritingReport%%"] + Environment.NewLine + owner + ": " + image,
                                    -1, -1);
        }
    }
}
