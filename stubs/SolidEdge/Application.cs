// Stands in for the CAD application's COM server (ProgId "SolidEdge.Application"): an Application
// with its Documents, as the framework interop (016) declares them. Documents open from files in
// the plain form that Document.cs describes; saving and image output write files from the open
// document. The file dialogs are Windows Forms dialogs. Version is the one the install data
// (stubs/SEInstall) reports. Members that no caller uses throw
// NotImplementedException.
using System;
using System.Collections.Generic;
using System.IO;
using System.Runtime.InteropServices;
using System.Windows.Forms;
using SolidEdge.Framework.Interop;
using Application = SolidEdge.Framework.Interop.Application;

namespace SolidEdge.StandIn
{
    [ProgId("SolidEdge.Application"), ClassInterface(ClassInterfaceType.None)]
    public class SolidEdgeApplication : SolidEdge.Framework.Interop.Application
    {
        private readonly DocumentList documents;

        public SolidEdgeApplication()
        {
            documents = new DocumentList(this);
        }

        /// <summary>The stand-in has no main window: Visible is kept as state only.</summary>
        public virtual bool Visible { get; set; }
        /// <summary>
        /// DisplayAlerts is kept as state only, since this stub shows no alerts. In the real
        /// application, turning it off suppresses the application's prompts and messages.
        /// </summary>
        public virtual bool DisplayAlerts { get; set; }
        public virtual Documents Documents => documents;
        public virtual object ActiveDocument => documents.Active;
        public virtual DocumentTypeConstants ActiveDocumentType => Active().Type;
        public virtual object ActiveWindow => documents.Active == null ? null : documents.Active.Window;
        /// <summary>The installed version, as the install data reports it.</summary>
        public virtual string Version => new SolidEdge.SEInstall.Interop.SEInstallDataClass().GetVersion();

        /// <summary>Closes every open document; the application object is not used afterwards.</summary>
        public virtual void Quit()
        {
            while (documents.Active != null) documents.Active.Close(false);
        }

        /// <summary>
        /// An open-file dialog. Access comes back read-only when the dialog's read-only box is
        /// checked; the dialog offers no link, notify or relation choices, so those come back as
        /// their zero values. Returns the chosen file, or "" when cancelled.
        /// </summary>
        public virtual object GetOpenFileName(out LinksUpdateOption LinksUpdate, out string AltLinkPath, out DocumentAccess DocAccess, out NotifyOption OptNotify, out object DocRelationAutoServer, object FileFilter, object FilterIndex, object Title, object IgnoreWarnings)
        {
            LinksUpdate = default(LinksUpdateOption);
            AltLinkPath = "";
            OptNotify = default(NotifyOption);
            DocRelationAutoServer = null;
            using (var dialog = new OpenFileDialog { ShowReadOnly = true })
            {
                SetUp(dialog, null, FileFilter, FilterIndex, Title);
                bool chosen = dialog.ShowDialog() == DialogResult.OK;
                DocAccess = chosen && dialog.ReadOnlyChecked ? DocumentAccess.igReadOnly : DocumentAccess.igReadWrite;
                return chosen ? dialog.FileName : "";
            }
        }

        /// <summary>A save-as dialog. Returns the chosen file, or "" when cancelled.</summary>
        public virtual object GetSaveAsFileName(out int LinkSaveOption, out int SelectedFilter, object InitialFilename, object FileFilter, object FilterIndex, object Title, object IsTemplate)
        {
            LinkSaveOption = 0;
            using (var dialog = new SaveFileDialog())
            {
                SetUp(dialog, InitialFilename, FileFilter, FilterIndex, Title);
                bool chosen = dialog.ShowDialog() == DialogResult.OK;
                SelectedFilter = dialog.FilterIndex;
                return chosen ? dialog.FileName : "";
            }
        }

        /// <summary>A folder dialog. Returns the chosen folder, or "" when cancelled.</summary>
        public virtual object GetDirectoryName()
        {
            using (var dialog = new FolderBrowserDialog())
                return dialog.ShowDialog() == DialogResult.OK ? dialog.SelectedPath : "";
        }

        internal Document Active()
        {
            if (documents.Active == null) throw new COMException("No document is open.");
            return documents.Active;
        }

        internal void Closed(Document document)
        {
            documents.Remove(document);
        }

        /// <summary>
        /// A filter is either in the dialog's own "text|pattern" form or in "text,pattern" form.
        /// </summary>
        private static void SetUp(FileDialog dialog, object initialFilename, object fileFilter, object filterIndex, object title)
        {
            if (initialFilename is string) dialog.FileName = (string)initialFilename;
            if (fileFilter is string && ((string)fileFilter).Length > 0)
            {
                string filter = (string)fileFilter;
                dialog.Filter = filter.Contains("|") ? filter : filter.Replace(',', '|');
            }
            if (filterIndex is int) dialog.FilterIndex = (int)filterIndex;
            if (title is string) dialog.Title = (string)title;
        }

        public virtual string ActiveEnvironment { get => throw new NotImplementedException(); }
        public virtual string ActivePrinter { get => throw new NotImplementedException(); }
        public virtual SelectSet ActiveSelectSet { get => throw new NotImplementedException(); }
        public virtual int ActiveStatusBarPart { get => throw new NotImplementedException(); set => throw new NotImplementedException(); }
        public virtual Application Application { get => throw new NotImplementedException(); }
        public virtual string Caption { get => throw new NotImplementedException(); set => throw new NotImplementedException(); }
        public virtual string DefaultFilePath { get => throw new NotImplementedException(); set => throw new NotImplementedException(); }
        public virtual bool DelayCompute { get => throw new NotImplementedException(); set => throw new NotImplementedException(); }
        public virtual bool DisplayFullScreen { get => throw new NotImplementedException(); set => throw new NotImplementedException(); }
        public virtual bool DisplayRecentFiles { get => throw new NotImplementedException(); set => throw new NotImplementedException(); }
        public virtual int DisplayRecentFilesCount { get => throw new NotImplementedException(); set => throw new NotImplementedException(); }
        public virtual Environments Environments { get => throw new NotImplementedException(); }
        public virtual int Height { get => throw new NotImplementedException(); set => throw new NotImplementedException(); }
        public virtual int hWnd { get => throw new NotImplementedException(); }
        public virtual bool Interactive { get => throw new NotImplementedException(); set => throw new NotImplementedException(); }
        public virtual int Left { get => throw new NotImplementedException(); set => throw new NotImplementedException(); }
        public virtual int MailSession { get => throw new NotImplementedException(); }
        public virtual string Name { get => throw new NotImplementedException(); }
        public virtual Application Parent { get => throw new NotImplementedException(); }
        public virtual bool ScreenUpdating { get => throw new NotImplementedException(); set => throw new NotImplementedException(); }
        public virtual string StatusBar { get => throw new NotImplementedException(); set => throw new NotImplementedException(); }
        public virtual bool StatusBarDelayUpdate { get => throw new NotImplementedException(); set => throw new NotImplementedException(); }
        public virtual int StatusBarHeight { get => throw new NotImplementedException(); }
        public virtual int StatusBarPartCount { get => throw new NotImplementedException(); set => throw new NotImplementedException(); }
        public virtual int StatusBarPartWidth { get => throw new NotImplementedException(); set => throw new NotImplementedException(); }
        public virtual bool StatusBarVisible { get => throw new NotImplementedException(); set => throw new NotImplementedException(); }
        public virtual int Top { get => throw new NotImplementedException(); set => throw new NotImplementedException(); }
        public virtual int UsableHeight { get => throw new NotImplementedException(); }
        public virtual int UsableWidth { get => throw new NotImplementedException(); }
        public virtual string UserName { get => throw new NotImplementedException(); set => throw new NotImplementedException(); }
        public virtual string Value { get => throw new NotImplementedException(); }
        public virtual int Width { get => throw new NotImplementedException(); set => throw new NotImplementedException(); }
        public virtual Windows Windows { get => throw new NotImplementedException(); }
        public virtual int WindowState { get => throw new NotImplementedException(); set => throw new NotImplementedException(); }
        public virtual object ApplicationEvents { get => throw new NotImplementedException(); }
        public virtual object ApplicationWindowEvents { get => throw new NotImplementedException(); }
        public virtual object FileUIEvents { get => throw new NotImplementedException(); }
        public virtual AddIns AddIns { get => throw new NotImplementedException(); }
        public virtual bool EnableStereo { get => throw new NotImplementedException(); set => throw new NotImplementedException(); }
        public virtual bool EdgeBarVisible { get => throw new NotImplementedException(); set => throw new NotImplementedException(); }
        public virtual object FeatureLibraryEvents { get => throw new NotImplementedException(); }
        object Application.this[SeObjectType Type] { get => throw new NotImplementedException(); }  // ActiveObject
        public virtual Insight Insight { get => throw new NotImplementedException(); }
        public virtual object ApplicationV8AfterDocumentOpenEvent { get => throw new NotImplementedException(); }
        public virtual object NewFileUIEvents { get => throw new NotImplementedException(); }
        public virtual object ShortcutMenuEvents { get => throw new NotImplementedException(); }
        public virtual bool ApprenticeMode { get => throw new NotImplementedException(); set => throw new NotImplementedException(); }
        public virtual bool ShowStartupScreen { get => throw new NotImplementedException(); set => throw new NotImplementedException(); }
        public virtual SolidEdgeTCE SolidEdgeTCE { get => throw new NotImplementedException(); }
        public virtual bool ResolveLink { get => throw new NotImplementedException(); set => throw new NotImplementedException(); }
        public virtual void Activate() => throw new NotImplementedException();
        public virtual int SearchDocuments(bool bUseSearchScope, string bstrFolders, bool bIncludeSubFolders, out object ListOfFoundDocuments, out int iNumDocsFound, object varFileFilterOrText, object PropertyList, object ConditionList, object PropertyValueList, object varNumProps, object varCheckModified, object varNumberOfDays, out object ListOfTitles, out object ListOfSubjects, out object ListOfModifiedDates) => throw new NotImplementedException();
        public virtual object FindFile() => throw new NotImplementedException();
        public virtual void MailLogoff() => throw new NotImplementedException();
        public virtual void MailLogon(object Name, object Password, object DownloadNewMail) => throw new NotImplementedException();
        public virtual void StartCommand(SolidEdgeCommandConstants CommandID) => throw new NotImplementedException();
        public virtual Command CreateCommand(int CmdFlags) => throw new NotImplementedException();
        public virtual void ReplaceReference(object FromReference, object ToReference, object Scope, object Recursive) => throw new NotImplementedException();
        public virtual void RunMacro(string Filename) => throw new NotImplementedException();
        public virtual void GetGlobalParameter(ApplicationGlobalConstants Parameter, ref object Value) => throw new NotImplementedException();
        public virtual bool get_IsIdling(int MilliSec) => throw new NotImplementedException();
        public virtual void SetGlobalParameter(ApplicationGlobalConstants Parameter, object Value) => throw new NotImplementedException();
        public virtual void SetOLERequestPendingTimeout(object SetOLERequestPendingTimeout) => throw new NotImplementedException();
        public virtual void SetOLEServerBusyTimeout(object SetOLEServerBusyTimeout) => throw new NotImplementedException();
        public virtual void CreateSEDocumentFromTDMAuto(string bstrHostName, string bstrServerName, string bstrFolderLocation, string bstrProject, string bstrLibrary, string bstrItemGUID, string bstrVersionGUID, string bstrVersionNumber, DocumentTypeConstants SEDocType, string bstrAssemblyTemplate, string bstrPartTemplate) => throw new NotImplementedException();
        public virtual void CreateSEDraftDocFromDXFAuto(string bstrDxfFileName, string bstrDraftFileLocation, string bstrDraftTemplateFile, string bstrclsidDoc) => throw new NotImplementedException();
        public virtual void CreateSEDocumentFromForeignFile(string bstrForeignFilePath, string bstrSEFileLocation, string bstrTemplatePath, string bstrClsid, BulkMigrationTypeConstants MigrationType) => throw new NotImplementedException();
        public virtual string GetTemplateFileName(out DocumentTypeConstants DocType, object FileFilter) => throw new NotImplementedException();
        public virtual void DoIdle() => throw new NotImplementedException();
        public virtual MatTable GetMaterialTable() => throw new NotImplementedException();
        public virtual void SEAdminUpdate() => throw new NotImplementedException();
    }

    /// <summary>The open documents, the last opened one active.</summary>
    public class DocumentList : Documents
    {
        private readonly SolidEdgeApplication application;
        private readonly List<Document> open = new List<Document>();

        internal DocumentList(SolidEdgeApplication application)
        {
            this.application = application;
        }

        internal Document Active => open.Count == 0 ? null : open[open.Count - 1];

        /// <summary>Reads the file; its extension decides the kind of document.</summary>
        public virtual object Open(string Filename, object DocRelationAutoServer, object AltPath, object RecognizeFeaturesIfPartTemplate, object RevisionRuleOption, object StopFileOpenIfRevisionRuleNotApplicable)
        {
            // Only the plain text form that Document.cs defines is read here, and every argument
            // but Filename is ignored; the real Documents.Open reads the application's own
            // document files. A file opened twice gives two separate entries in the list.
            Document document = Document.Read(application, Filename);
            open.Add(document);
            return document;
        }

        internal void Remove(Document document)
        {
            open.Remove(document);
        }

        public virtual Application Application { get => throw new NotImplementedException(); }
        /// <summary>
        /// Count throws in this stub, whereas the real Documents collection gives the number of
        /// open documents.
        /// </summary>
        public virtual int Count { get => throw new NotImplementedException(); }
        public virtual Application Parent { get => throw new NotImplementedException(); }
        public virtual string TemplatePath { get => throw new NotImplementedException(); }
        public virtual string AutoCadConfigFile { get => throw new NotImplementedException(); set => throw new NotImplementedException(); }
        /// <summary>
        /// Close throws here; in the real collection it closes all open documents. To close them
        /// here, call Close on each document, as Quit does.
        /// </summary>
        public virtual void Close() => throw new NotImplementedException();
        public virtual object Add(object ProgID, object TemplateDoc) => throw new NotImplementedException();
        public virtual object Item(object Index) => throw new NotImplementedException();
        /// <summary>
        /// Enumerating throws in this stub, whereas the real collection enumerates its open
        /// documents.
        /// </summary>
        public virtual System.Collections.IEnumerator GetEnumerator() => throw new NotImplementedException();
        public virtual object OpenWithTemplate(string Filename, string Template, object RecognizeFeaturesIfPartTemplate) => throw new NotImplementedException();
        public virtual void SetForeignFileConfigValue(string DocumentProgID, string Filename, string SectionName, string Name, string Value) => throw new NotImplementedException();
        public virtual string GetForeignFileConfigValue(string DocumentProgID, string Filename, string SectionName, string Name) => throw new NotImplementedException();
    }
}
