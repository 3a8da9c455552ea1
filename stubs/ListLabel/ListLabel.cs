// Stand-in for combit List & Label 24 (combit.ListLabel24, a report renderer not to be had): instead of
// printing or previewing a project, each print job is written as plain text - project, mode, options,
// the variables of each label or page, the fields of each list row, copies and page range - to the file
// named by the appSetting "ListLabelOutput" (else the environment variable LISTLABEL_OUTPUT, else
// ListLabel.txt in the temp folder). The stand-in's projects use every field, so LlPrintIsFieldUsed is
// True; there is no printer to ask, so the options dialog keeps the options as they are.
using System;
using System.Collections.Generic;
using System.Configuration;
using System.IO;
using System.Linq;
using System.Text;

namespace combit.ListLabel24
{
    public enum LlProject { List = 1, Label = 2 }
    public enum LlPrintMode { Export = 1, Preview = 2 }
    public enum LlBoxType { None = 0, BridgeMeter = 2 }
    public enum LlPrinterConfiguration { Save = 1, Restore = 2 }
    public enum LlExtensionType { Export = 1 }
    public enum LlFieldType { }
    public enum LlOption { HelpAvailable = 201, OnlyOneTable = 202, NewExpressions = 203, SortVariables = 204, Supervisor = 205, SupportPageBreak = 206 }
    public enum LlOptionString { }
    public enum LlPrintOption { StartPage = 1, FirstPage = 5, LastPage = 6, Copies = 14, CopiesSupported = 15 }
    public enum LlPrintOptionString { }

    public class ListLabelException : Exception { public ListLabelException(string message) : base(message) { } }
    public class LL_User_Aborted_Exception : ListLabelException { public LL_User_Aborted_Exception() : base("Print job aborted by the user.") { } }
    public class LL_CfgNotFound_Exception : ListLabelException { public LL_CfgNotFound_Exception(string file) : base("Project not found: " + file) { } }
    public class LL_Expression_Exception : ListLabelException { public LL_Expression_Exception(string message) : base(message) { } }

    public class DrawProjectEventArgs : EventArgs
    {
        public DrawProjectEventArgs(string projectFile, int page) { ProjectFile = projectFile; Page = page; }
        public string ProjectFile { get; private set; }
        public int Page { get; private set; }
    }

    public class ListLabel : IDisposable
    {
        public ListLabel() { Core = new LlCore(this); }
        public LlCore Core { get; private set; }
        public event EventHandler<DrawProjectEventArgs> DrawProject;
        internal void OnDrawProject(string file, int page) { DrawProject?.Invoke(this, new DrawProjectEventArgs(file, page)); }
        public void Dispose() { }
    }

    public class LlCore
    {
        static int dlgboxMode;
        readonly ListLabel owner;
        readonly Dictionary<int, int> options = new Dictionary<int, int>();
        readonly Dictionary<int, string> optionStrings = new Dictionary<int, string>();
        readonly Dictionary<int, int> printOptions = new Dictionary<int, int>();
        readonly Dictionary<int, string> printOptionStrings = new Dictionary<int, string>();
        readonly Dictionary<string, string> parameters = new Dictionary<string, string>();
        readonly List<KeyValuePair<string, string>> variables = new List<KeyValuePair<string, string>>();
        readonly List<KeyValuePair<string, string>> fields = new List<KeyValuePair<string, string>>();
        StringBuilder job;
        string projectFile, previewPath, printerDefaultsDir, boxText, extensions;
        LlProject project;
        int page, rows;

        internal LlCore(ListLabel owner)
        {
            this.owner = owner;
            printOptions[(int)LlPrintOption.Copies] = 1;
            printOptions[(int)LlPrintOption.CopiesSupported] = 1;
            printOptions[(int)LlPrintOption.FirstPage] = 1;
            printOptions[(int)LlPrintOption.LastPage] = 9999;
            printOptions[(int)LlPrintOption.StartPage] = 1;
        }

        static string OutputFile
        {
            get
            {
                return ConfigurationManager.AppSettings["ListLabelOutput"] ?? Environment.GetEnvironmentVariable("LISTLABEL_OUTPUT")
                       ?? Path.Combine(Path.GetTempPath(), "ListLabel.txt");
            }
        }

        static string Clean(string s) { return (s ?? "").TrimEnd('\0'); }

        public static void LlSetDlgboxMode(int mode) { dlgboxMode = mode; }
        public void LlSetOption(LlOption option, int value) { options[(int)option] = value; }
        public void LlSetOptionString(LlOptionString option, string value) { optionStrings[(int)option] = Clean(value); }
        public void LlSetFileExtensions(LlProject project, string projectExt, string printerExt, string sketchExt) { extensions = project + ":" + projectExt + "," + printerExt + "," + sketchExt; }
        public void LlXSetParameter(LlExtensionType type, string extensionName, string key, string value) { parameters[type + "." + key] = value; }
        public void LlSetPrinterDefaultsDir(string directory) { printerDefaultsDir = Clean(directory); }
        public void LlPreviewSetTempPath(string path) { previewPath = Clean(path); }

        public int LlPrintGetOption(LlPrintOption option) { int v; printOptions.TryGetValue((int)option, out v); return v; }
        public void LlPrintSetOption(LlPrintOption option, int value) { printOptions[(int)option] = value; }
        public string LlPrintGetOptionString(LlPrintOptionString option) { string v; return printOptionStrings.TryGetValue((int)option, out v) ? v : "PRN"; }
        public void LlPrintSetOptionString(LlPrintOptionString option, string value) { printOptionStrings[(int)option] = Clean(value); }
        public void LlPrintSetBoxText(string text, int percentage) { boxText = text + " " + percentage + "%"; }
        public bool LlPrintIsFieldUsed(string fieldName) { return true; }

        /// <summary>Keeps the print options in a file (Save) or takes them back from one (Restore).</summary>
        public void LlPrintCopyPrinterConfiguration(string file, LlPrinterConfiguration mode)
        {
            file = Clean(file);
            if (mode == LlPrinterConfiguration.Save)
                File.WriteAllLines(file, printOptions.Select(o => "PrintOption." + o.Key + "=" + o.Value));
            else if (File.Exists(file))
                foreach (string line in File.ReadAllLines(file).Where(l => l.StartsWith("PrintOption.")))
                {
                    string[] kv = line.Substring(12).Split('=');
                    printOptions[int.Parse(kv[0])] = int.Parse(kv[1]);
                }
        }

        /// <summary>
        /// No dialog is shown and cancelling is not possible in this stub, so
        /// LL_User_Aborted_Exception is never thrown here, unlike List &amp; Label, which throws it
        /// when the user cancels the dialog.
        /// </summary>
        public void LlPrintOptionsDialog(IntPtr parent, string text) { }

        public void LlDefineVariableStart() { variables.Clear(); }
        public void LlDefineFieldStart() { fields.Clear(); }
        public void LlDefineVariable(string name, object value) { Define(variables, name, value); }
        /// <summary>
        /// The field type is ignored and the value is kept as text, unlike List &amp; Label, which
        /// uses the type to decide how the variable is handled in the project.
        /// </summary>
        public void LlDefineVariableExt(string name, object value, LlFieldType type) { Define(variables, name, value); }
        public void LlDefineField(string name, object value) { Define(fields, name, value); }

        static void Define(List<KeyValuePair<string, string>> set, string name, object value)
        {
            set.RemoveAll(kv => kv.Key == name);
            set.Add(new KeyValuePair<string, string>(name, Convert.ToString(value)));
        }

        public void LlPrintStart(LlProject project, string projectFile, LlPrintMode mode)
        {
            LlPrintWithBoxStart(project, projectFile, mode, LlBoxType.None, IntPtr.Zero, "");
        }

        public void LlPrintWithBoxStart(LlProject project, string projectFile, LlPrintMode mode, LlBoxType boxType, IntPtr parent, string title)
        {
            // No project file is read or checked here, so a missing one does not throw
            // LL_CfgNotFound_Exception as it does in List & Label.
            this.project = project; this.projectFile = Clean(projectFile); page = 0; rows = 0;
            job = new StringBuilder();
            job.AppendLine("=== " + DateTime.Now.ToString("s") + " " + project + " " + this.projectFile + " (" + mode + ") " + Clean(title));
            job.AppendLine("options: " + string.Join(" ", options.Select(o => o.Key + "=" + o.Value)) + " dialogs=" + dlgboxMode
                           + " " + string.Join(" ", parameters.Select(p => p.Key + "=" + p.Value)) + " extensions=" + extensions
                           + " printer defaults=" + printerDefaultsDir + " preview path=" + previewPath + " box=" + boxText);
        }

        /// <summary>Label: one label from the variables. List: a new page with the variables (and the fields set so far).</summary>
        public int LlPrint()
        {
            page++;
            owner.OnDrawProject(projectFile, page);
            job.AppendLine((project == LlProject.List ? "--- page " : "--- label ") + page);
            Write(variables, "  ");
            if (project == LlProject.List) Write(fields, "  ");
            // Always 0 in this stub, and LlPrintFields likewise, unlike List & Label, which
            // returns LL_WRN_REPEAT_DATA when a page is full so that the caller prints the data
            // again on the next page.
            return 0;
        }

        /// <summary>One list row from the fields.</summary>
        public int LlPrintFields()
        {
            job.Append("row " + (++rows) + ":");
            foreach (var kv in fields) job.Append(" " + kv.Key + "=" + kv.Value + ";");
            job.AppendLine();
            return 0;
        }

        public int LlPrintFieldsEnd() { job.AppendLine("--- end of list, " + rows + " rows"); return 0; }

        public void LlPrintEnd(int pages)
        {
            if (job == null) return;
            job.AppendLine("=== end: copies " + LlPrintGetOption(LlPrintOption.Copies) + ", pages " + LlPrintGetOption(LlPrintOption.FirstPage)
                           + "-" + LlPrintGetOption(LlPrintOption.LastPage) + ", format " + LlPrintGetOptionString((LlPrintOptionString)2));
            File.AppendAllText(OutputFile, job.ToString());
            job = null;
        }

        /// <summary>The preview is the text already written to the output file.</summary>
        public void LlPreviewDisplay(string projectFile, string path, IntPtr parent) { }
        /// <summary>
        /// Nothing is deleted in this stub, unlike List &amp; Label, which removes the preview
        /// files it wrote to the given path.
        /// </summary>
        public void LlPreviewDeleteFiles(string projectFile, string path) { }

        void Write(List<KeyValuePair<string, string>> set, string indent)
        {
            foreach (var kv in set) job.AppendLine(indent + kv.Key + " = " + kv.Value);
        }
    }
}
