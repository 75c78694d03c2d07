/*
 * Reformats XML into indented text: the two Read methods load a file's text and pass it to
 * LoadBeautifiedXml, which parses it and writes it back with two-space indentation and CRLF line
 * breaks.
 */
using System;
using System.Text;
using System.Xml;

namespace VelmeMex.Xml
{
    public class Util
    {
        public static string[] ReadAndBeautifyXmlToStringArray(string path)
        {
            string text = System.IO.File.ReadAllText(path);
            string content = LoadBeautifiedXml(text);
            // Splitting on Environment.NewLine matches the CRLF breaks on Windows; where it is
            // "\n", lines keep a trailing carriage return. Blank lines are dropped.
            return content.Split(new string[] { Environment.NewLine }, StringSplitOptions.RemoveEmptyEntries);
        }
        public static string ReadAndBeautifyXml(string path)
        {
            string text = System.IO.File.ReadAllText(path);
            return LoadBeautifiedXml(text);
        }
        public static string LoadBeautifiedXml(string xmlContent)
        {
            XmlDocument document = new XmlDocument();
            // Malformed XML throws XmlException here.
            document.LoadXml(xmlContent);

            StringBuilder builder = new StringBuilder();
            XmlWriterSettings settings = new XmlWriterSettings();
            settings.Indent = true;
            settings.IndentChars = "  ";
            settings.NewLineChars = "\r\n";
            settings.NewLineHandling = NewLineHandling.Replace;

            using (XmlWriter writer = XmlWriter.Create(builder, settings))
            {
                document.Save(writer);
            }

            return builder.ToString();
        }
    }
}
