/*
 * Opens a signed skin package, turns its XML definition into editable collections, and writes
 * those collections back out as a signed package. The constructor checks the signature on the
 * chosen file, or on a copy of the default skin when no path is given. It then strips the
 * signature into a timestamped working folder, extracts the package parts there and parses the
 * definition. Sections are parsed in an order where every section is read after the ones it refers
 * to by id. When an existing file is opened, default-prefixed icons and strings from the default
 * skin are merged in. Saving runs the reverse path: each XML section is rebuilt from its
 * collection, the document is written to the locked definition file, and the folder is repacked,
 * passed to signing and copied to the destination.
 */
using PRIRADEX.aws.SkinDesigner.Skin.Versioning;
using PRIRADEX.Utils;
using PRIRADEX.Utils.Persistency;
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Configuration;
using System.Globalization;
using System.Linq;
using System.Windows.Media;
using System.Xml;
using System.Xml.Linq;

namespace PRIRADEX.aws.SkinDesigner.Skin
{
    /// <summary>
    /// Holds one opened skin: its working folder, the open and locked definition stream, the XML
    /// document, and the collections the designer edits. An instance must be disposed to release
    /// that lock and remove the working folder and the local default skin copy.
    /// </summary>
    public class SkinData : ObjectBase, IDisposable
    {
        /// <summary>
        /// Path of the unsigned package copy inside the working folder, named after the source
        /// file. Extraction reads it, and PackSkinData later overwrites it before it is passed to
        /// Signature.SignFile and copied to the destination.
        /// </summary>
        private String _localSkinFilePath;
        /// <summary>
        /// Full path of the extracted definition XML, set in LoadSkinDefinition. SaveSkin uses it
        /// to reopen the stream after the XML writer has closed it.
        /// </summary>
        private String _localSkinDefinitionFilePath;
        /// <summary>
        /// Opened with FileShare.None in LoadSkinDefinition and kept open until Dispose, so no
        /// other process can open the definition while the skin is being edited. SaveSkin truncates
        /// and rewrites it, and PackSkinData copies it into the package.
        /// </summary>
        private System.IO.FileStream _skinDefinitionFileStream;
        /// <summary>
        /// The definition document, loaded once and edited in place by the Store methods. Those
        /// methods only replace the children of the sections they own, so every other element and
        /// attribute in the file is written back unchanged.
        /// </summary>
        private XDocument _xmlDoc;
        /// <summary>
        /// Part name of the definition in every package; LoadSkinDefinition refuses a package whose
        /// extracted folder lacks this file.
        /// </summary>
        private const String SKIN_DEFINITION_FILE_NAME = "PRIRADEX.aws.Client.Skin.xml";
        /// <summary>
        /// Set as a side effect of CompareCurrentWithLatestVersion; UpdateSkinVersion asks it
        /// whether an outdated file may have the footer in the background.
        /// </summary>
        private SkinFileVersion _skinVersion;
        /// <summary>
        /// Used for the default skin copy under local application data and for the name of its
        /// extracted copy inside the default working subfolder.
        /// </summary>
        private const string SKIN_FILE_NAME = "PRIRADEX.aws.Client.default.iacskin";
        /// <summary>
        /// Prefix folder for every image and icon part in the package and for every src attribute
        /// written on save.
        /// </summary>
        private const string SKIN_IMAGE_FOLDER_NAME = "img";
        /// <summary>
        /// Starts empty and returns to empty after DeleteLocalDefaultSkin, so that method can tell
        /// whether a copy exists to delete.
        /// </summary>
        private String _localDefaultSkinFilePath = String.Empty;
        /// <summary>
        /// Only set when an existing skin file is opened, because a new skin is already the default
        /// skin and needs no second extraction.
        /// </summary>
        private String _localDefaultSkinWorkingFolderPath;
        /// <summary>
        /// Because this folder sits inside the working folder, the recursive delete in Dispose
        /// removes it together with the rest.
        /// </summary>
        private const String DEFAULT_SKIN_WORKING_FOLDER_NAME = "cysarex-default-skin";
        /// <summary>
        /// Set once cleanup has run, so a second Dispose call does nothing.
        /// </summary>
        private bool _disposedValue;

        /// <summary>
        /// Passing no path opens a new skin based on the default skin; passing a path opens that
        /// file. Each step relies on state set by an earlier one, so the order below must be kept.
        /// </summary>
        public SkinData(String skinFilePath = null) : base()
        {
            // Must be taken from the argument itself, because the next lines replace a null path
            // with the default skin path.
            this.IsNewSkin = skinFilePath == null;
            // Runs first because a new skin has no file of its own and is loaded from this freshly
            // written default copy.
            this.CreateLocalDefaultSkin();
            this.SkinFilePath = skinFilePath ?? this._localDefaultSkinFilePath;
            // Checks the original file before anything is copied, so a bad signature throws a skin
            // data exception without creating a working folder.
            this.CheckSignature();
            // Needs SkinFilePath to be set, because the local package copy inside the new folder
            // takes that file's name.
            this.CreateWorkingFolder();
            // Leaves the unsigned package and all of its extracted parts side by side in the
            // working folder, e.g. the definition XML and an img subfolder.
            this.UnpackSkinData(this.SkinFilePath, this._localSkinFilePath);
            // Dynamic strings must exist before the definition loads, because label and textbox
            // elements with a Dynamic value type are resolved against them.
            this.FillDynamicStrings();
            this.LoadSkinDefinition();

            // Only a skin opened from a file needs the default resources merged in; a new skin
            // already contains them.
            if (!this.IsNewSkin)
            {
                this.CreateDefaultSkinWorkingFolder();
                // The default package is unpacked into a subfolder of the working folder, so its
                // files stay apart from the opened skin's own img folder until they are copied
                // over.
                this.UnpackSkinData(this._localDefaultSkinFilePath, System.IO.Path.Combine(this._localDefaultSkinWorkingFolderPath, SKIN_FILE_NAME));
                // Runs after LoadSkinDefinition, so the skin's own icons and strings are already
                // present and take precedence over default entries with the same id.
                this.LoadDefaultSkinResources();
            }

            base.MarkAsLoaded();

        }

        /// <summary>
        /// Stays true until SaveAs stores the skin under a chosen path; Save on a new skin writes
        /// to the default skin copy path.
        /// </summary>
        public bool IsNewSkin { get; private set; }

        /// <summary>
        /// Timestamped folder under local application data holding the extracted package. Every
        /// image and icon view model points at a file inside it.
        /// </summary>
        public String LocalWorkingFolderPath { get; private set; }
        /// <summary>
        /// For a new skin this is the default skin's file name, since SkinFilePath then points at
        /// the default copy.
        /// </summary>
        public String SkinFileName
        {
            get { return System.IO.Path.GetFileName(this.SkinFilePath); }
        }

        /// <summary>
        /// SaveSkin sets this to each destination before writing, so after Save or SaveAs it names
        /// the last path written to.
        /// </summary>
        public String SkinFilePath { get; private set; }

        /// <summary>
        /// Filled from the old version's rule during a version upgrade; it stays false when the
        /// file is already at the latest version.
        /// </summary>
        public bool IsFooterPossiblyInBackground { get; set; }
        /// <summary>
        /// Is true if the skin version was outdated and has been upgraded. This is useful to determine if saving is necessary
        /// </summary>
        public bool IsSkinVersionOutdated { get; private set; }

        /// <summary>
        /// Each collection below is filled from its own XML section while loading and written back
        /// by the matching Store method during SaveSkin.
        /// </summary>
        public ObservableCollection<CustomTypes.SkinInsertionStyle> InsertionStyles { get; } = new ObservableCollection<CustomTypes.SkinInsertionStyle>();

        public ObservableCollection<CustomTypes.SkinWindowStyle> WindowStyles { get; } = new ObservableCollection<CustomTypes.SkinWindowStyle>();

        /// <summary>
        /// Declared as a field rather than a property. Window styles look up their header by id in
        /// this collection while loading.
        /// </summary>
        public ObservableCollection<CustomTypes.SkinHeaderStyle> HeaderStyles = new ObservableCollection<CustomTypes.SkinHeaderStyle>();

        /// <summary>
        /// Header styles resolve their selected and unselected tab ids against this collection, so
        /// it has to be filled before headers load.
        /// </summary>
        public ObservableCollection<CustomTypes.SkinButtonStyle> ButtonStyles { get; set; } = new ObservableCollection<CustomTypes.SkinButtonStyle>();

        public ObservableCollection<CustomTypes.SkinFontStyle> FontStyles { get; set; } = new ObservableCollection<CustomTypes.SkinFontStyle>();

        public ObservableCollection<CustomTypes.SkinFooterStyle> FooterStyles { get; set; } = new ObservableCollection<CustomTypes.SkinFooterStyle>();

        public ObservableCollection<CustomTypes.SkinTextboxStyle> TextBoxStyles { get; set; } = new ObservableCollection<CustomTypes.SkinTextboxStyle>();

        public ObservableCollection<CustomTypes.SkinLabelStyle> LabelStyles { get; set; } = new ObservableCollection<CustomTypes.SkinLabelStyle>();

        /// <summary>
        /// Has a setter because RemoveUnusedImages assigns a new, pruned and sorted collection on
        /// every save.
        /// </summary>
        public ObservableCollection<CustomTypes.ImageViewModel> Images { get; set; } = new ObservableCollection<CustomTypes.ImageViewModel>();

        public ObservableCollection<CustomTypes.SkinRemarkDesign> RemarkDesigns { get; } = new ObservableCollection<CustomTypes.SkinRemarkDesign>();

        public ObservableCollection<CustomTypes.SkinImageStyle> ImageStyles { get; } = new ObservableCollection<CustomTypes.SkinImageStyle>();

        /// <summary>
        /// Also receives the default-prefixed icons merged from the default skin. The silent
        /// template's tray icon is resolved here by key.
        /// </summary>
        public ObservableCollection<CustomTypes.ImageViewModel> Icons { get; set; } = new ObservableCollection<CustomTypes.ImageViewModel>();

        /// <summary>
        /// Built in code by FillDynamicStrings; these strings are never read from the XML and never
        /// written to it.
        /// </summary>
        public ObservableCollection<CustomTypes.LocalizedString> DynamicStrings { get; } = new ObservableCollection<CustomTypes.LocalizedString>();

        /// <summary>
        /// Keyed by string id. Both loading paths add to it between BeginInit and EndInit, and
        /// StoreStrings saves every value, including merged default strings.
        /// </summary>
        public CustomTypes.LocalizedStringCollection Strings { get; set; } = new CustomTypes.LocalizedStringCollection();

        /// <summary>
        /// Copies icons and strings whose id starts with the default client resource prefix from
        /// the extracted default skin into this skin. An id already present in the skin is skipped,
        /// so the opened skin's own entries win.
        /// </summary>
        private void LoadDefaultSkinResources()
        {
            // Opened with FileShare.None inside a using block, so the default definition is locked
            // only while it is being read.
            using (System.IO.FileStream defaultSkinDefinitionFileStream
                = new System.IO.FileStream(System.IO.Path.Combine(this._localDefaultSkinWorkingFolderPath, SKIN_DEFINITION_FILE_NAME), System.IO.FileMode.Open, System.IO.FileAccess.ReadWrite, System.IO.FileShare.None))
            {
                XDocument defaultXmlDoc = XDocument.Load(defaultSkinDefinitionFileStream);

                // Only icons whose id starts with the default client resource prefix are
                // considered; others in the default skin are ignored.
                IEnumerable<XElement> iconElements = defaultXmlDoc.Elements("root").Elements("staticResources").Elements("icons").Elements("icon").Where(xElement => ((String)xElement.Attribute("id")).StartsWith(Helper.GlobalHelper.DEFAULT_CLIENT_RESOURCE_PREFIX));
                foreach (XElement iconElement in iconElements)
                {
                    String id = (String)iconElement.Attribute("id");
                    String sourcePath = (String)iconElement.Attribute("src");
                    // The file is copied into this skin's working folder before the view model is
                    // added, because RetrieveIcon builds the icon path under
                    // LocalWorkingFolderPath, where the file must then exist.
                    if (id.Length > 0
                        && this.Icons.All(existingIcon => existingIcon.Key != id))
                    {
                        // Overwrite is enabled, so an icon file with the same src already in the
                        // working folder is replaced by the default skin's file.
                        System.IO.File.Copy(System.IO.Path.Combine(this._localDefaultSkinWorkingFolderPath, sourcePath), System.IO.Path.Combine(this.LocalWorkingFolderPath, sourcePath), true);
                        this.Icons.Add(this.RetrieveIcon(iconElement));
                    }
                }

                // Selects the localization child of each prefixed string element; the id is read
                // from the parent string element, as in LoadStrings.
                IEnumerable<XElement> stringElements = defaultXmlDoc.Elements("root").Elements("staticResources").Elements("strings").Elements("string").Elements("localization").Where(xElement => ((String)xElement.Parent?.Attribute("id")).StartsWith(Helper.GlobalHelper.DEFAULT_CLIENT_RESOURCE_PREFIX));
                // Bracketed by BeginInit and EndInit like LoadStrings, so the string collection
                // receives the whole batch of additions inside one init block.
                this.Strings.BeginInit();
                foreach (XElement stringElement in stringElements)
                {
                    String id = (String)stringElement.Parent.Attribute("id");
                    // An id the skin already defines is kept as is. For example, if both skins
                    // define the same prefixed id, the opened skin's captions remain.
                    if (id.Length > 0
                        && !this.Strings.ContainsKey(id))
                    {
                        this.Strings.Add(this.RetrieveString(id, stringElement));
                    }
                }
                this.Strings.EndInit();
            }
        }

        /// <summary>
        /// Updates the skin version if the skin was created by an older skin designer version
        /// </summary>
        private void UpdateSkinVersion()
        {
            // Equal needs no change; LessThan upgrades the document in memory; GreaterThan refuses
            // the file before any section is parsed.
            switch (this.CompareCurrentWithLatestVersion())
            {
                case VersionComparison.Equal:
                    break;
                case VersionComparison.LessThan:
                    {
                        // Tells callers that the in-memory document differs from the file, so
                        // saving would persist the upgrade.
                        this.IsSkinVersionOutdated = true;
                        // The answer comes from the parsed version of the file as it was, held in
                        // _skinVersion.
                        this.IsFooterPossiblyInBackground = this._skinVersion.IsFooterPossiblyInBackground();
                        // Only the version attribute is raised to the latest version; if the root
                        // has no version attribute, the null-conditional call skips the write.
                        this._xmlDoc.Elements("root").First().Attribute("version")?.SetValue(SkinFileVersion.LatestVersion());
                        break;
                    }
                case VersionComparison.GreaterThan:
                    {
                        // Thrown from inside LoadSkinDefinition before any collection is filled,
                        // so nothing from the newer file is loaded.
                        throw new Exceptions.SkinDataException("DEF0", "The specified skin file was created with a newer PRIRADEX-aws SkinDesigner version and therefore cannot be loaded with this version");
                    }
            }
        }

        /// <summary>
        /// Compares the current version of the xml doc versus the most up-to-date skin version to determine if the loaded skin was created by an older skin designer version
        /// </summary>
        /// <returns></returns>
        private VersionComparison CompareCurrentWithLatestVersion()
        {
            // A root without a version attribute hands null to the SkinFileVersion constructor;
            // how null is interpreted is decided there.
            String strXmlVersion = this._xmlDoc.Elements("root").First().Attribute("version")?.Value;
            // The parsed version is stored in the field, which UpdateSkinVersion reads afterwards.
            this._skinVersion = new SkinFileVersion(strXmlVersion);
            SkinFileVersion latestVersion = SkinFileVersion.LatestVersion();
            return this._skinVersion.CompareTo(latestVersion);
        }

        /// <summary>
        /// Adds all Skin Template Designs that are necessary for the specified Skin Template to function correctly
        /// </summary>
        /// <param name="skinTemplate"></param>
        public void AddRemarkContent(CustomTypes.SkinTemplate skinTemplate)
        {
            // Uses the design with the same type and the Default content type as the source; First
            // throws if no such design is loaded.
            CustomTypes.SkinRemarkDesign defaultRemarkDesign = this.RemarkDesigns.First(remarkDesign => remarkDesign.Type == skinTemplate.DesignType && remarkDesign.ContentType == CustomTypes.RemarkContentType.Default);
            // The fullscreen and insertion templates are cloned so the new design can be edited
            // without changing the Default one. The silent template object is passed on as is, so
            // both designs refer to the same instance.
            this.RemarkDesigns.Add(new CustomTypes.SkinRemarkDesign(skinTemplate.DesignType, (Content.SkinFullscreenTemplate)defaultRemarkDesign.FullscreenTemplate.Clone(), (Content.SkinInsertionTemplate)defaultRemarkDesign.InsertionTemplate.Clone(), defaultRemarkDesign.SilentTemplate, skinTemplate.ContentType));
        }

        /// <summary>
        /// Removes unnecesasry content if a Skin Template is going to be removed
        /// </summary>
        /// <param name="skinTemplate"></param>
        public void RemoveRemarkContent(CustomTypes.SkinTemplate skinTemplate)
        {
            // Removes at most one design with the matching type and content type; if none matches,
            // nothing happens.
            CustomTypes.SkinRemarkDesign remarkDesignToRemove = this.RemarkDesigns.FirstOrDefault(remarkDesign => remarkDesign.Type == skinTemplate.DesignType && remarkDesign.ContentType == skinTemplate.ContentType);
            if (remarkDesignToRemove != null)
            {
                this.RemarkDesigns.Remove(remarkDesignToRemove);
            }
        }
        /// <summary>
        /// Writes the unsigned package to outputPath, then extracts every part into the folder that
        /// contains outputPath.
        /// </summary>
        private void UnpackSkinData(String skinFilePath, String outputPath)
        {
            // The package is opened from this copy without the trailing signature bytes, not from
            // the signed file.
            this.CopyLocalWithoutSignature(skinFilePath, outputPath);

            // Opened read-only and closed by the using block before any later step touches the
            // copy; PackSkinData later overwrites it.
            using (System.IO.Packaging.Package package = System.IO.Packaging.Package.Open(outputPath, System.IO.FileMode.Open, System.IO.FileAccess.Read))
            {
                foreach (System.IO.Packaging.PackagePart packagePart in package.GetParts())
                {
                    // ExtractPart resolves each part URI against outputPath, so parts land next to
                    // the package file rather than in a folder named after it.
                    this.ExtractPart(packagePart, outputPath);
                }
            }
        }

        /// <summary>
        /// Builds the fixed strings that label and textbox elements with a Dynamic value type refer
        /// to. Each gets a culture-less default item plus English and German captions.
        /// </summary>
        private void FillDynamicStrings()
        {
            // Neutral cultures identify the language items; they are not tied to a region.
            CultureInfo germanCulture = new CultureInfo("de");
            CultureInfo englishCulture = new CultureInfo("en");

            // The id passed to LocalizedString is what a Dynamic value attribute must match in
            // RetrieveSkinContentElement, where an unknown id makes First throw.
            CustomTypes.LocalizedString applicationString = new CustomTypes.LocalizedString("Applications");
            applicationString.Items.Add(new CustomTypes.LanguageItem("Application"));
            applicationString.Items.Add(new CustomTypes.LanguageItem(englishCulture, "Applications"));
            applicationString.Items.Add(new CustomTypes.LanguageItem(germanCulture, "Anwendungen"));
            this.DynamicStrings.Add(applicationString);

            CustomTypes.LocalizedString noteString = new CustomTypes.LocalizedString("Note");
            noteString.Items.Add(new CustomTypes.LanguageItem("Note"));
            noteString.Items.Add(new CustomTypes.LanguageItem(englishCulture, "Note"));
            noteString.Items.Add(new CustomTypes.LanguageItem(germanCulture, "Anmerkung"));
            this.DynamicStrings.Add(noteString);

            CustomTypes.LocalizedString periodString = new CustomTypes.LocalizedString("Period");
            periodString.Items.Add(new CustomTypes.LanguageItem("Period"));
            periodString.Items.Add(new CustomTypes.LanguageItem(englishCulture, "Period"));
            periodString.Items.Add(new CustomTypes.LanguageItem(germanCulture, "Zeitraum"));
            this.DynamicStrings.Add(periodString);

            // For this string the id doubles as the default and English caption, and the German
            // caption is formed the same way.
            CustomTypes.LocalizedString periodCaptionString = new CustomTypes.LocalizedString("PeriodCaption");
            periodCaptionString.Items.Add(new CustomTypes.LanguageItem("PeriodCaption"));
            periodCaptionString.Items.Add(new CustomTypes.LanguageItem(englishCulture, "PeriodCaption"));
            periodCaptionString.Items.Add(new CustomTypes.LanguageItem(germanCulture, "ZeitraumCaption"));
            this.DynamicStrings.Add(periodCaptionString);

            CustomTypes.LocalizedString reasonString = new CustomTypes.LocalizedString("Reason");
            reasonString.Items.Add(new CustomTypes.LanguageItem("Reason"));
            reasonString.Items.Add(new CustomTypes.LanguageItem(englishCulture, "Reason"));
            reasonString.Items.Add(new CustomTypes.LanguageItem(germanCulture, "Grund"));
            this.DynamicStrings.Add(reasonString);
        }

        /// <summary>
        /// Packages all skin content into the local skin file<para>Note: <see cref="_skinDefinitionFileStream"/> Stream must be open</para>
        /// </summary>
        private void PackSkinData()
        {
            // Deletes the previous unsigned package, so the new one is built only from the current
            // collections and definition.
            System.IO.FileInfo fileInfo = new System.IO.FileInfo(this._localSkinFilePath);
            if (fileInfo.Exists)
            {
                fileInfo.Delete();
            }

            // Package.Open on a file path yields the zip implementation, so the cast matches what
            // the call creates.
            System.IO.Packaging.ZipPackage zipPackage = (System.IO.Packaging.ZipPackage)System.IO.Packaging.Package.Open(this._localSkinFilePath, System.IO.FileMode.Create);
            try
            {
                String fileName;
                Uri fileUri;
                System.IO.Packaging.PackagePart packagePart;

                foreach (CustomTypes.ImageViewModel imageViewModel in this.Images)
                {
                    // A part name is derived from the image path, e.g. C:\w\img\logo.jpg becomes
                    // img/logo.png. Only the name changes, not the bytes. CreateImageNode writes
                    // the same src. Two images with the same file name map to the same part URI,
                    // and CreatePart throws for an existing part.
                    fileName = System.IO.Path.GetFileName(imageViewModel.ImagePath);
                    fileName = System.IO.Path.ChangeExtension(fileName, "png");
                    fileUri = System.IO.Packaging.PackUriHelper.CreatePartUri(new Uri(System.IO.Path.Combine(SKIN_IMAGE_FOLDER_NAME, fileName), UriKind.Relative));
                    // Each part is created with an empty content type and maximum compression.
                    packagePart = zipPackage.CreatePart(fileUri, String.Empty, System.IO.Packaging.CompressionOption.Maximum);
                    // Reads the image from the file the view model points at, normally inside the
                    // working folder.
                    using (System.IO.FileStream fileStream = new System.IO.FileStream(imageViewModel.ImagePath, System.IO.FileMode.Open, System.IO.FileAccess.Read))
                    {
                        CopyStream(fileStream, packagePart.GetStream());
                    }
                }

                // Icons follow the same scheme, with the extension changed to ico to match
                // CreateIconNode.
                foreach (CustomTypes.ImageViewModel imageViewModel in this.Icons)
                {
                    fileName = System.IO.Path.GetFileName(imageViewModel.ImagePath);
                    fileName = System.IO.Path.ChangeExtension(fileName, "ico");
                    fileUri = System.IO.Packaging.PackUriHelper.CreatePartUri(new Uri(System.IO.Path.Combine(SKIN_IMAGE_FOLDER_NAME, fileName), UriKind.Relative));
                    packagePart = zipPackage.CreatePart(fileUri, String.Empty, System.IO.Packaging.CompressionOption.Maximum);
                    using (System.IO.FileStream fileStream = new System.IO.FileStream(imageViewModel.ImagePath, System.IO.FileMode.Open, System.IO.FileAccess.Read))
                    {
                        CopyStream(fileStream, packagePart.GetStream());
                    }
                }

                // The definition part comes last. It is read from the open stream's current
                // position, which is the start because SaveSkin reopens the stream after the XML
                // writer has closed it.
                fileUri = System.IO.Packaging.PackUriHelper.CreatePartUri(new Uri(SKIN_DEFINITION_FILE_NAME, UriKind.Relative));
                packagePart = zipPackage.CreatePart(fileUri, String.Empty, System.IO.Packaging.CompressionOption.Maximum);
                CopyStream(this._skinDefinitionFileStream, packagePart.GetStream());
            }
            finally
            {
                // Closing writes the zip file; the finally block closes it even if copying a part
                // throws.
                zipPackage.Close();
            }
        }

        /// <summary>
        /// Loads the Skin Definition as XML Document from the local working folder
        /// </summary>
        private void LoadSkinDefinition()
        {
            // The definition sits directly in the working folder, next to the package copy it was
            // extracted from.
            this._localSkinDefinitionFilePath = System.IO.Path.Combine(this.LocalWorkingFolderPath, SKIN_DEFINITION_FILE_NAME);

            // A package without the definition part cannot be edited, so loading stops with a skin
            // data exception.
            if (!System.IO.File.Exists(this._localSkinDefinitionFilePath))
            {
                throw new Exceptions.SkinDataException("9E4E", "Skin does not contain a Skin Definition File \"" + SKIN_DEFINITION_FILE_NAME + "\"");
            }

            // Kept open with FileShare.None for the lifetime of this object, so the definition
            // cannot be changed by another process until Dispose.
            this._skinDefinitionFileStream = new System.IO.FileStream(this._localSkinDefinitionFilePath, System.IO.FileMode.Open, System.IO.FileAccess.ReadWrite, System.IO.FileShare.None);
            // After loading, the stream's position is at its end; SaveSkin truncates it before
            // writing the new content.
            this._xmlDoc = XDocument.Load(this._skinDefinitionFileStream);

            // The version is checked before any section is parsed, so a newer file throws before
            // any collection is filled.
            this.UpdateSkinVersion();
            // The load order follows the id references. Images and icons come first, then strings.
            // Fonts precede label, textbox and button styles, buttons precede headers, and footers
            // and headers precede windows. Remark designs come last because they need windows,
            // insertion styles, images, image, label and textbox styles, strings and icons.
            this.LoadImages();
            this.LoadIcons();
            this.LoadStrings();
            this.LoadFontStyles();
            this.LoadLabelStyles();
            this.LoadTextBoxStyles();
            this.LoadImageStyles();
            this.LoadButtonStyles();
            this.LoadHeaderStyles();
            this.LoadFooterStyles();
            this.LoadWindowStyles();
            this.LoadInsertionStyles();
            this.LoadRemarkDesigns();
        }

        /// <summary>
        /// Writes back to the path the skin was opened from; for a new skin that is the default
        /// skin copy under local application data.
        /// </summary>
        public void Save()
        {
            this.SaveSkin(this.SkinFilePath);
        }

        /// <summary>
        /// After a successful save the skin is bound to the new path and no longer counts as new.
        /// If SaveSkin throws, IsNewSkin is left unchanged.
        /// </summary>
        public void SaveAs(String destinationFilePath)
        {
            this.SaveSkin(destinationFilePath);
            this.SkinFilePath = destinationFilePath;
            this.IsNewSkin = false;
        }


        /// <summary>
        /// Runs the whole save: collections into XML, XML into the locked file, then packing,
        /// signing and copying to the destination.
        /// </summary>
        private void SaveSkin(String destinationFilePath)
        {
            // Assigned before any step runs, so it names the destination even if a later step
            // throws.
            this.SkinFilePath = destinationFilePath;
            // Pruning must come before StoreImages, so the images section lists only referenced
            // images. It must also come before PackSkinData, so unreferenced image files stay out
            // of the package.
            this.RemoveUnusedImages();
            this.StoreImages();
            this.StoreIcons();
            this.StoreStrings();
            this.StoreFontStyles();
            this.StoreLabelStyles();
            this.StoreTextBoxStyles();
            this.StoreImageStyles();
            this.StoreButtonStyles();
            // Header styles are written with the ids of their tab button styles, which
            // StoreButtonStyles has just written.
            this.StoreHeaderStyles();
            this.StoreFooterStyles();
            // StoreWindowStyles first sets every window's footer to DefaultFooter, so it needs the
            // footer styles already in place.
            this.StoreWindowStyles();
            this.StoreInsertionStyles();
            this.StoreRemarkDesigns();

            // Truncating sets the length and position to zero, so a shorter document leaves no
            // bytes of the previous one behind.
            this._skinDefinitionFileStream.SetLength(0);
            // Encoding.Unicode is UTF-16, so the saved definition is UTF-16 with a byte order mark
            // and a matching XML declaration.
            using (XmlTextWriter w = new XmlTextWriter(this._skinDefinitionFileStream, System.Text.Encoding.Unicode))
            {
                w.Formatting = Formatting.Indented;
                // Save the document to the stream and auto-indent the output.
                this._xmlDoc.Save(w);
            }

            // Disposing the writer also closes the underlying stream, so without this the next
            // pack and any later save would fail on a closed stream. The new stream takes the same
            // exclusive lock.
            if (!this._skinDefinitionFileStream.CanRead)
            {
                // reopen the stream
                this._skinDefinitionFileStream = new System.IO.FileStream(this._localSkinDefinitionFilePath, System.IO.FileMode.Open, System.IO.FileAccess.ReadWrite, System.IO.FileShare.None);
            }

            // Builds the unsigned package in the working folder from the pruned images, the icons
            // and the freshly written definition.
            this.PackSkinData();
            // The working copy itself is passed to Signature.SignFile, so it is what gets copied
            // next.
            Signature.SignFile(this._localSkinFilePath);
            // The destination is overwritten. The working copy stays until Dispose removes the
            // folder.
            System.IO.File.Copy(this._localSkinFilePath, destinationFilePath, true);
        }
        /// <summary>
        /// Makes sure, that the SkinWindowStyle always has an footer when saving
        /// </summary>
        private void ApplyDefaultFooterStyle()
        {
            // First throws if no footer style has the id DefaultFooter. LoadFooterStyles creates
            // that footer only when the whole footer section is missing.
            CustomTypes.SkinFooterStyle defaultFooter = this.FooterStyles.First(i => i.Id.Equals("DefaultFooter"));

            foreach (CustomTypes.SkinWindowStyle windowStyle in this.WindowStyles)
            {
                // Every window's footer is replaced, so any other footer chosen for a window is
                // replaced by DefaultFooter when saving.
                windowStyle.Footer = defaultFooter;
            }
        }

        /// <summary>
        /// Creates the local default skin from the embedded default skin file
        /// </summary>
        private void CreateLocalDefaultSkin()
        {
            // Uses the same base folder under local application data that holds the timestamped
            // working folders; CreateDirectory does nothing if the folder already exists.
            String localDefaultSkinPath = System.IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), "CYSAREX AG", "PRIRADEX-aws", "SkinDesigner");
            System.IO.Directory.CreateDirectory(localDefaultSkinPath);

            this._localDefaultSkinFilePath = System.IO.Path.Combine(localDefaultSkinPath, SKIN_FILE_NAME);
            // An application setting can point to a default skin file to use in place of the
            // embedded resource.
            String defaultSkinPath = System.Configuration.ConfigurationManager.AppSettings["defaultSkinFilePath"];

            // An empty or missing setting selects the embedded resource bytes; otherwise the whole
            // configured file is read into memory.
            byte[] skinData = String.IsNullOrEmpty(defaultSkinPath) ? Properties.Resources.PRIRADEX_aws_Client_default : System.IO.File.ReadAllBytes(defaultSkinPath);

            // FileMode.Create truncates a copy left behind by an earlier run, so each start writes
            // the default skin afresh.
            using (System.IO.FileStream fs = new System.IO.FileStream(this._localDefaultSkinFilePath, System.IO.FileMode.Create))
            {
                fs.Write(skinData, 0, skinData.Length);
                fs.Close();
            }
        }

        /// <summary>
        /// Creates the working folder for the default skin inside the local working folder
        /// </summary>
        private void CreateDefaultSkinWorkingFolder()
        {
            // Builds on LocalWorkingFolderPath, so CreateWorkingFolder must have run first.
            this._localDefaultSkinWorkingFolderPath = System.IO.Path.Combine(this.LocalWorkingFolderPath, DEFAULT_SKIN_WORKING_FOLDER_NAME);
            System.IO.Directory.CreateDirectory(this._localDefaultSkinWorkingFolderPath);
        }

        /// <summary>
        /// Creates the directory where the skin will be extracted as well as where skin files will be saved to. (needs to be created before local skin file path)
        /// </summary>
        private void CreateWorkingFolder()
        {
            // Named by the UTC time down to milliseconds, so each opened skin normally gets its
            // own folder under the shared base folder.
            this.LocalWorkingFolderPath = System.IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), "CYSAREX AG", "PRIRADEX-aws", "SkinDesigner", DateTime.UtcNow.ToString("yyyyMMddHHmmssfff"));
            System.IO.Directory.CreateDirectory(this.LocalWorkingFolderPath);
            // The local package copy keeps the source's file name. For example, a skin opened from
            // D:\skins\blue.iacskin is copied to the working folder as blue.iacskin.
            this._localSkinFilePath = System.IO.Path.Combine(this.LocalWorkingFolderPath, System.IO.Path.GetFileName(this.SkinFilePath));
        }

        /// <summary>
        /// Copies a local file skipping the last 128 bytes which contain the digital signature. Overrides any existing file at the output path.
        /// </summary>
        private void CopyLocalWithoutSignature(String skinFilePath, String outputPath)
        {
            // Shared read access lets other readers open the source file while it is being copied.
            using (System.IO.FileStream inputStream = new System.IO.FileStream(skinFilePath, System.IO.FileMode.Open, System.IO.FileAccess.Read, System.IO.FileShare.Read))
            {
                // A file shorter than the signature cannot contain one, so it is rejected before
                // any output file is created.
                if (inputStream.Length < Signature.SIGNATURE_LENGTH)
                {
                    throw new Exceptions.SkinDataException("47D2", "The specified skin file has an unexpected file size");
                }

                using (System.IO.FileStream outputStream = new System.IO.FileStream(outputPath, System.IO.FileMode.Create))
                {
                    // For a 1000 byte file and a signature length of 128, as the summary states,
                    // 872 bytes of package data are copied.
                    long length = inputStream.Length - Signature.SIGNATURE_LENGTH;
                    // Guards the int cast and the single array below, since both are limited to
                    // Int32 sizes.
                    if (length > Int32.MaxValue)
                    {
                        throw new Exceptions.SkinDataException("3C15", "File size exeeds the allowed maximum");
                    }

                    // The whole package body is held in memory at once and copied from the start
                    // of the file.
                    Int32 length32 = (int)length;
                    byte[] data = new byte[length32];
                    inputStream.Read(data, 0, length32);
                    outputStream.Write(data, 0, length32);

                    outputStream.Close();
                    inputStream.Close();
                }
            }
        }

        private void CheckSignature()
        {
            // Runs against the file as chosen, before anything is copied or extracted.
            if (!Signature.VerifyFile(this.SkinFilePath))
            {
                throw new Exceptions.SkinDataException("DE31", "Invalid skin file signature");
            }
        }

        private void ExtractPart(System.IO.Packaging.PackagePart packagePart, String outputPath)
        {
            // Part URIs start with a slash, as in /img/logo.png. Trimming it makes the URI
            // relative, so it resolves against the package's folder and not against the drive
            // root.
            Uri packageRelativeUri = new Uri(packagePart.Uri.ToString().TrimStart(new[] { '/' }), UriKind.Relative);
            // Resolving img/logo.png against C:\w\blue.iacskin replaces the last segment of the
            // base and gives C:\w\img\logo.png.
            Uri destinationAbsoluteUri = new Uri(new Uri(outputPath, UriKind.Absolute), packageRelativeUri);

            // Creates subfolders such as img before the file inside them is written.
            System.IO.Directory.CreateDirectory(System.IO.Path.GetDirectoryName(destinationAbsoluteUri.LocalPath));

            // FileMode.Create overwrites a file left by an earlier extraction into the same place.
            using (System.IO.FileStream fileStream = new System.IO.FileStream(destinationAbsoluteUri.LocalPath, System.IO.FileMode.Create))
            {
                CopyStream(packagePart.GetStream(), fileStream);
            }
        }

        /// <summary>
        /// Load images from an opened skin
        /// </summary>
        private void LoadImages()
        {
            // Image elements with an empty id are skipped; the others must carry a non-blank id
            // and src.
            IEnumerable<XElement> imageElements = this._xmlDoc.Elements("root").Elements("staticResources").Elements("images").Elements("image").Where(i => ((String)i.Attribute("id")).Length > 0);
            foreach (XElement imageElement in imageElements)
            {
                // The display name drops the first four characters of src, i.e. the img/ prefix,
                // so img/logo.png is shown as logo.png. The path combines the working folder with
                // src.
                this.Images.Add(new CustomTypes.ImageViewModel(RetrieveImageId(imageElement), System.IO.Path.Combine(this.LocalWorkingFolderPath, RetrieveImageSrc(imageElement)), RetrieveImageSrc(imageElement).Remove(0, 4)));
            }
        }

        /// <summary>
        /// Removes unused images from the skin designer content
        /// </summary>
        private void RemoveUnusedImages()
        {
            // Collects every image referenced by window, insertion, header and button styles and
            // by image elements in remark templates. All others drop out of Images, and with it
            // out of the saved definition and package.
            ObservableCollection<CustomTypes.ImageViewModel> usedImages = new ObservableCollection<CustomTypes.ImageViewModel>();

            // The Where filter is lazy, so its Contains check sees images added earlier in the
            // same loop and no image is collected twice. First throws if a style's image is no
            // longer in Images.
            foreach (CustomTypes.SkinWindowStyle windowStyle in this.WindowStyles.Where(windowStyle => windowStyle.BackgroundImage != null && !String.IsNullOrEmpty(windowStyle.BackgroundImage.ImagePath) && !usedImages.Contains(windowStyle.BackgroundImage)))
            {
                usedImages.Add(this.Images.First(i => i == windowStyle.BackgroundImage));
            }

            // Insertion styles are matched the same way, by reference to the view model held in
            // Images.
            foreach (CustomTypes.SkinInsertionStyle insertionStyle in this.InsertionStyles.Where(insertionStylesValue => insertionStylesValue.BackgroundImage != null && !String.IsNullOrEmpty(insertionStylesValue.BackgroundImage.ImagePath) && !usedImages.Contains(insertionStylesValue.BackgroundImage)))
            {
                usedImages.Add(this.Images.First(i => i == insertionStyle.BackgroundImage));
            }

            // Only image elements in the fullscreen and insertion templates are checked; labels
            // and textboxes carry no images.
            foreach (CustomTypes.SkinRemarkDesign remarkDesign in this.RemarkDesigns)
            {
                foreach (Content.SkinElement element in remarkDesign.FullscreenTemplate.Elements)
                {
                    Content.SkinElementImage skinElementImage = element as Content.SkinElementImage;
                    // Template images are matched by key. FirstOrDefault returns null for a key
                    // not yet collected, and Contains of null is false, so each key is added once.
                    if (skinElementImage != null && !usedImages.Contains(usedImages.FirstOrDefault(i => i.Key.Equals(skinElementImage.ImageView.Key))))
                    {
                        // Resolves the key against Images, so the collected instance is the one
                        // already in the collection; First throws if the key is gone.
                        usedImages.Add(this.Images.First(i => i.Key.Equals(skinElementImage.ImageView.Key)));
                    }
                }

                foreach (Content.SkinElement element in remarkDesign.InsertionTemplate.Elements)
                {
                    Content.SkinElementImage skinElementImage = element as Content.SkinElementImage;
                    if (skinElementImage != null && !usedImages.Contains(usedImages.FirstOrDefault(i => i.Key.Equals(skinElementImage.ImageView.Key))))
                    {
                        usedImages.Add(this.Images.First(i => i.Key.Equals(skinElementImage.ImageView.Key)));
                    }
                }
            }

            // Header and button images are collected as held by the style, without a lookup in
            // Images.
            foreach (CustomTypes.SkinHeaderStyle headerStyle in this.HeaderStyles.Where(headerStyle => headerStyle.BackgroundImage != null && !String.IsNullOrEmpty(headerStyle.BackgroundImage.ImagePath) && !usedImages.Contains(headerStyle.BackgroundImage)))
            {
                usedImages.Add(headerStyle.BackgroundImage);
            }

            foreach (CustomTypes.SkinButtonStyle buttonStyle in this.ButtonStyles.Where(buttonStyle => buttonStyle.BackgroundImage != null && !String.IsNullOrEmpty(buttonStyle.BackgroundImage.ImagePath) && !usedImages.Contains(buttonStyle.BackgroundImage)))
            {
                usedImages.Add(buttonStyle.BackgroundImage);
            }

            ObservableCollection<CustomTypes.ImageViewModel> uniqueList = new ObservableCollection<CustomTypes.ImageViewModel>();
            foreach (CustomTypes.ImageViewModel imageViewModel in usedImages)
            {
                uniqueList.Add(imageViewModel);
            }

            // Replaces Images with a new instance sorted by key. For example, collected keys b, a,
            // c give a, b, c. Code holding the earlier instance has to read Images again to see
            // the result.
            this.Images = new ObservableCollection<CustomTypes.ImageViewModel>(uniqueList.OrderBy(i => i.Key));

        }

        /// <summary>
        /// Removes the Images element and recreates it from <see cref="Images"/>
        /// </summary>
        private void StoreImages()
        {
            // Removes every image child but keeps the images container, then adds one node per
            // entry. First is called only inside the loop, so it throws only when the container is
            // missing and Images is not empty. The other Store methods follow the same scheme.
            this._xmlDoc.Elements("root").Elements("staticResources").Elements("images").Elements("image").Select(i => i).Remove();
            // This query is lazy and is evaluated again by each First call, returning the same
            // container every time.
            IEnumerable<XElement> imagesElements = this._xmlDoc.Elements("root").Elements("staticResources").Elements("images").Select(i => i);

            foreach (CustomTypes.ImageViewModel imageViewModel in this.Images)
            {
                imagesElements.First().Add(this.CreateImageNode(imageViewModel.Key, imageViewModel.ImagePath));
            }
        }

        /// <summary>
        /// Create the XML representation of the specified <see cref="CustomTypes.ImageViewModel"/>
        /// </summary>
        /// <param name="id"></param>
        /// <param name="path"></param>
        /// <returns></returns>
        private XElement CreateImageNode(String id, String path)
        {
            // The src written is always "img/" plus the file name with extension png, matching
            // the part name PackSkinData creates for images.
            String fileName = System.IO.Path.ChangeExtension(System.IO.Path.GetFileName(path), "png");
            // Joined with a forward slash, so the src reads the same on every system, e.g.
            // img/logo.png.
            String relativePath = SKIN_IMAGE_FOLDER_NAME + "/" + fileName;
            // The markup is parsed from concatenated text, so the id and file name must be text
            // that is valid inside an XML attribute.
            return XElement.Parse(@"<image id=""" + id + @""" src=""" + relativePath + @""" />");
        }

        /// <summary>
        /// Returns the ID of the specified image element node
        /// </summary>
        /// <param name="imageElement"></param>
        /// <returns></returns>
        private String RetrieveImageId(XElement imageElement)
        {
            // With both flags set, a missing or blank id throws a skin data exception instead of
            // returning.
            return GetAttribute(imageElement, "id", true, true).Value;
        }

        /// <summary>
        /// Returns the src of the specified image element node
        /// </summary>
        /// <param name="imageElement"></param>
        /// <returns></returns>
        private String RetrieveImageSrc(XElement imageElement)
        {
            // A missing or blank src throws the same way, so every loaded image has a path.
            return GetAttribute(imageElement, "src", true, true).Value;

        }

        /// <summary>
        /// Loads all icons from the skin definition into a view model
        /// </summary>
        private void LoadIcons()
        {
            // Unlike LoadImages, the filter is applied inside the loop; icons with an empty id are
            // skipped.
            IEnumerable<XElement> iconElements = this._xmlDoc.Elements("root").Elements("staticResources").Elements("icons").Elements("icon");
            foreach (XElement iconElement in iconElements)
            {
                if (((String)iconElement.Attribute("id")).Length > 0)
                {
                    // RetrieveIcon requires both src and id to be present and non-blank.
                    this.Icons.Add(this.RetrieveIcon(iconElement));
                }
            }
        }

        /// <summary>
        /// Removes the Icons element and recreates it from <see cref="Icons"/>
        /// </summary>
        private void StoreIcons()
        {
            // Same rebuild scheme as StoreImages, applied to the icons container.
            this._xmlDoc.Elements("root").Elements("staticResources").Elements("icons").Elements("icon").Select(i => i).Remove();
            IEnumerable<XElement> iconsElements = this._xmlDoc.Elements("root").Elements("staticResources").Elements("icons").Select(i => i);

            foreach (CustomTypes.ImageViewModel icon in this.Icons)
            {
                // The part names PackSkinData writes for icons use the same file names as these
                // src values.
                iconsElements.First().Add(this.CreateIconNode(icon));
            }
        }

        /// <summary>
        /// Create the XML representation of the specified <see cref="CustomTypes.ImageViewModel"/>
        /// </summary>
        /// <param name="icon"></param>
        /// <returns></returns>
        private XElement CreateIconNode(CustomTypes.ImageViewModel icon)
        {
            // Gives the same "img/name" shape as images, with extension ico, matching the part name
            // PackSkinData creates for icons.
            String fileName = System.IO.Path.ChangeExtension(System.IO.Path.GetFileName(icon.ImagePath), "ico");
            String relativePath = String.Format("{0}/{1}", SKIN_IMAGE_FOLDER_NAME, fileName);
            // Parsed from concatenated text like image nodes, so the icon key must be valid
            // attribute text.
            return XElement.Parse(@"<icon id=""" + icon.Key + @""" src=""" + relativePath + @"""/>");
        }

        private CustomTypes.ImageViewModel RetrieveIcon(XElement iconElement)
        {
            // Named arguments are used here, while most other call sites pass the same flags by
            // position.
            XAttribute attribute = GetAttribute(iconElement, "src", required: true, checkNullOrEmptyValue: true);
            // Path.Combine joins the working folder with src, so img/app.ico becomes a file under
            // the working folder's img subfolder.
            String iconFilePath = System.IO.Path.Combine(this.LocalWorkingFolderPath, attribute.Value);
            attribute = GetAttribute(iconElement, "id", required: true, checkNullOrEmptyValue: true);
            String iconId = attribute.Value;

            // The display name is the bare file name, e.g. app.ico, taken from the combined path.
            String fileName = System.IO.Path.GetFileName(iconFilePath);
            return new CustomTypes.ImageViewModel(iconId, iconFilePath, fileName);
        }

        /// <summary>
        /// Loads all static strings from the skin definition
        /// </summary>
        private void LoadStrings()
        {
            // BeginInit and EndInit bracket the whole batch of additions.
            this.Strings.BeginInit();

            // Count here only drives one Add per localization element; its result is discarded,
            // and for this to compile Add must return bool. A string with two localization
            // children produces two Add calls for the same id.
            this._xmlDoc.Elements("root").Elements("staticResources").Elements("strings").Elements("string").Elements("localization").Where(i => ((String)i.Parent.Attribute("id")).Length > 0).Count(i => this.Strings.Add(this.RetrieveString((String)i.Parent.Attribute("id"), i)));

            this.Strings.EndInit();
        }

        /// <summary>
        /// Removes the Strings element and recreates it from <see cref="Strings"/>
        /// </summary>
        private void StoreStrings()
        {
            // Rebuilds the strings container from Strings.Values, so default strings merged from
            // the default skin are saved into this skin as well.
            this._xmlDoc.Elements("root").Elements("staticResources").Elements("strings").Elements("string").Select(i => i).Remove();
            IEnumerable<XElement> stringElements = this._xmlDoc.Elements("root").Elements("staticResources").Elements("strings").Select(i => i);

            foreach (CustomTypes.LocalizedString localizedString in this.Strings.Values)
            {
                stringElements.First().Add(this.CreateStringNode(localizedString));
            }
        }

        /// <summary>
        /// Create an XML representation of the given localized string
        /// </summary>
        /// <param name="localizedString"></param>
        /// <returns></returns>
        private XElement CreateStringNode(CustomTypes.LocalizedString localizedString)
        {
            // The id goes into parsed markup and must be valid attribute text; captions are added
            // separately below.
            XElement stringElement = XElement.Parse(@"<string id=""" + localizedString.Id + @"""></string>");
            XElement localizationElement = XElement.Parse(@"<localization></localization>");

            foreach (CustomTypes.LanguageItem languageItem in localizedString.Items)
            {
                // Captions are added as element text, so special characters are escaped by the XML
                // library. Line breaks are stored as a backslash followed by n, which
                // RetrieveString turns back into line breaks.
                XElement languageElement = new XElement("language", new XAttribute("langId", languageItem.LanguageId), languageItem.Caption.Replace(Environment.NewLine, "\\n"));
                // The default-language item is moved to the front; items en, default, de are
                // written in the order default, en, de.
                if (languageItem.LanguageId.Equals(CustomTypes.LanguageItem.LANGUAGE_ID_DEFAULT))
                {
                    localizationElement.AddFirst(languageElement);
                }
                else
                {
                    localizationElement.Add(languageElement);
                }
            }

            stringElement.Add(localizationElement);
            return stringElement;
        }

        /// <summary>
        /// Returns the <see cref="CustomTypes.LocalizedString"/> from the specified localication XML element
        /// </summary>
        /// <param name="id"></param>
        /// <param name="localizationElement"></param>
        /// <returns></returns>
        private CustomTypes.LocalizedString RetrieveString(String id, XElement localizationElement)
        {
            // Builds one localized string from a localization element, using the id taken from its
            // parent.
            CustomTypes.LocalizedString localizedString = new CustomTypes.LocalizedString(id);

            // The items are added between BeginInit and EndInit.
            localizedString.BeginInit();

            // Language elements with an empty langId are dropped. The query is lazy and runs again
            // for the Count check and for the loop.
            var languageElements = localizationElement.Elements("language").Where(i => ((String)i.Attribute("langId")).Length > 0).Select(i => new KeyValuePair<String, String>((String)i.Attribute("langId"), i.Value));

            // A localization with no usable language element throws, so every loaded string has at
            // least one item.
            if (languageElements.Count() == 0)
            {
                ThrowMissingOrInvalidElementException(localizationElement.ToString(), "language");
            }

            foreach (KeyValuePair<String, String> item in languageElements)
            {
                if (item.Key.Equals(CustomTypes.LanguageItem.LANGUAGE_ID_DEFAULT))
                {
                    // The default item carries no culture; the escaped backslash-n sequences
                    // become real line breaks.
                    localizedString.Add(new CustomTypes.LanguageItem(item.Value.Replace("\\n", Environment.NewLine)));
                }
                else
                {
                    // Any other langId must be a culture name CultureInfo accepts, such as de or
                    // en; otherwise that constructor throws.
                    localizedString.Add(new CustomTypes.LanguageItem(new CultureInfo(item.Key), item.Value.Replace("\\n", Environment.NewLine)));
                }
            }

            localizedString.EndInit();
            return localizedString;
        }
        /// <summary>
        /// Loads all available footers from Skin Definition
        /// </summary>
        private void LoadFooterStyles()
        {
            // A definition without a footer section gets one added with a DefaultFooter style of
            // color #F0F0F0. ApplyDefaultFooterStyle needs a footer with that id when saving.
            if (!(this._xmlDoc.Elements("root").Elements("styles").Elements("footerStyles").Any()))
            {
                XElement footerStyles = new XElement("footerStyles");
                XElement footerStyle = new XElement("footerStyle");
                footerStyle.Add(new XAttribute("id", "DefaultFooter"));
                footerStyle.Add(new XAttribute("backgroundColor", "#F0F0F0"));
                footerStyles.Add(footerStyle);
                // If root or styles is missing, the null-conditional calls skip the add, and the
                // query below finds no footers.
                this._xmlDoc.Element("root")?.Element("styles")?.Add(footerStyles);
            }

            // Footers are loaded after images, because a footer may refer to an image by key.
            IEnumerable<XElement> footerElements = this._xmlDoc.Elements("root").Elements("styles").Elements("footerStyles").Elements("footerStyle");
            foreach (XElement statusElement in footerElements)
            {
                this.FooterStyles.Add(this.RetrieveFooterStyle(statusElement));
            }

        }

        /// <summary>
        /// Returns the <see cref="CustomTypes.SkinFooterStyle"/> from the specified footer element
        /// </summary>
        /// <param name="footerStyle"></param>
        /// <returns></returns>
        private CustomTypes.SkinFooterStyle RetrieveFooterStyle(XElement footerStyle)
        {
            // Defaults used when an attribute is absent: the all-zero color, no image,
            // BottomCenter position and no stretch.
            Color statusColor = new Color();
            CustomTypes.ImageViewModel statusImage = null;
            CustomTypes.Alignment backgroundPosition = CustomTypes.Alignment.BottomCenter;
            CustomTypes.BackgroundStretch backgroundStretch = CustomTypes.BackgroundStretch.None;

            XAttribute attribute = GetAttribute(footerStyle, "id", true, true);
            String id = attribute.Value;

            attribute = GetAttribute(footerStyle, "backgroundColor", required: false, checkNullOrEmptyValue: true);
            if (attribute != null)
            {
                // A color whose channels are all zero, such as #00000000, equals default(Color)
                // and is rejected as invalid.
                statusColor = (Color)ColorConverter.ConvertFromString(attribute.Value);

                if (statusColor == default(Color))
                {
                    ThrowMissingOrInvalidAttributeValueException(footerStyle.ToString(), "color");
                }
            }

            attribute = GetAttribute(footerStyle, "backgroundImage", required: false, checkNullOrEmptyValue: true);
            if (attribute != null)
            {
                // Contains of the FirstOrDefault result is false when no image has that key,
                // because the lookup then returns null.
                if (!this.Images.Contains(this.Images.FirstOrDefault(i => i.Key.Equals(attribute.Value))))
                {
                    ThrowMissingOrInvalidAttributeValueException(footerStyle.ToString(), "backgroundImage");
                }

                statusImage = this.Images.First(i => i.Key.Equals(attribute.Value));
            }
            attribute = GetAttribute(footerStyle, "backgroundPosition", false, true);
            // Enum.TryParse here is case-sensitive and also accepts numeric text, e.g. 0 parses to
            // the first member.
            if (attribute != null && !Enum.TryParse<CustomTypes.Alignment>(attribute.Value, out backgroundPosition))
            {
                ThrowMissingOrInvalidAttributeValueException(footerStyle.ToString(), "backgroundPosition");
            }

            attribute = GetAttribute(footerStyle, "backgroundStretch", false, true);
            if (attribute != null && !Enum.TryParse<CustomTypes.BackgroundStretch>(attribute.Value, out backgroundStretch))
            {
                ThrowMissingOrInvalidAttributeValueException(footerStyle.ToString(), "backgroundStretch");
            }

            return new CustomTypes.SkinFooterStyle(id, statusColor, statusImage, backgroundPosition, backgroundStretch);
        }

        /// <summary>
        /// Removes the Footer element and recreates it from <see cref="FooterStyles"/>
        /// </summary>
        private void StoreFooterStyles()
        {
            // Same rebuild scheme as StoreImages, applied to the footerStyles container.
            this._xmlDoc.Elements("root").Elements("styles").Elements("footerStyles").Elements("footerStyle").Select(i => i).Remove();
            IEnumerable<XElement> footerStyleElements = this._xmlDoc.Elements("root").Elements("styles").Elements("footerStyles").Select(i => i);

            foreach (CustomTypes.SkinFooterStyle footerStyle in this.FooterStyles)
            {
                footerStyleElements.First().Add(this.CreateFooterStyleNode(footerStyle));
            }
        }

        /// <summary>
        /// Create the XML representation of the specified <see cref="CustomTypes.SkinFooterStyle"/>
        /// </summary>
        /// <param name="footerStyle"></param>
        /// <returns></returns>
        private XElement CreateFooterStyleNode(CustomTypes.SkinFooterStyle footerStyle)
        {
            // Writes the id and the color as #RRGGBB without alpha; for example R, G and B of 240
            // each become #F0F0F0.
            return XElement.Parse(@"<footerStyle id=""" + footerStyle.Id + @""" backgroundColor=""" + String.Format("#{0:X2}{1:X2}{2:X2}", footerStyle.BackgroundColor.R, footerStyle.BackgroundColor.G, footerStyle.BackgroundColor.B) + @""" />");
        }

        /// <summary>
        /// Loads all available fonts from Skin Definition
        /// </summary>
        private void LoadFontStyles()
        {
            // Fonts load before label, textbox and button styles, which refer to them by id.
            IEnumerable<XElement> fontElements = this._xmlDoc.Elements("root").Elements("styles").Elements("fontStyles").Elements("fontStyle");
            foreach (XElement fontElement in fontElements)
            {
                this.FontStyles.Add(this.RetrieveFontStyle(fontElement));
            }
        }

        /// <summary>
        /// Removes the FontStyles element and recreates it from <see cref="FontStyles"/>
        /// </summary>
        private void StoreFontStyles()
        {
            // Same rebuild scheme as StoreImages, applied to the fontStyles container.
            this._xmlDoc.Elements("root").Elements("styles").Elements("fontStyles").Elements("fontStyle").Select(i => i).Remove();
            IEnumerable<XElement> fontStyleElements = this._xmlDoc.Elements("root").Elements("styles").Elements("fontStyles").Select(i => i);

            foreach (CustomTypes.SkinFontStyle fontStyle in this.FontStyles)
            {
                fontStyleElements.First().Add(this.CreateFontStyleNode(fontStyle));
            }
        }

        /// <summary>
        /// Create the XML representation of the specified <see cref="CustomTypes.SkinFontStyle"/>
        /// </summary>
        /// <param name="fontStyle"></param>
        /// <returns></returns>
        private XElement CreateFontStyleNode(CustomTypes.SkinFontStyle fontStyle)
        {
            // Family and size are written through their string forms, and size is read back as an
            // integer.
            XElement fontElement = XElement.Parse(@"<fontStyle id=""" + fontStyle.Id + @""" family=""" + fontStyle.FontFamily + @""" size=""" + fontStyle.FontSize + @"""/>");

            // Optional attributes are written only when they differ from the defaults in
            // RetrieveFontStyle; a plain black font writes only id, family and size.
            if (fontStyle.IsBold)
            {
                fontElement.SetAttributeValue("weight", "Bold");
            }

            if (fontStyle.IsItalic)
            {
                fontElement.SetAttributeValue("italic", "True");
            }

            if (fontStyle.IsUnderlined)
            {
                fontElement.SetAttributeValue("underline", "True");
            }

            // Black is the loading default and is left out. Other colors are written as #RRGGBB
            // without alpha.
            if (fontStyle.Color != Colors.Black)
            {
                fontElement.SetAttributeValue("color", String.Format("#{0:X2}{1:X2}{2:X2}", fontStyle.Color.R, fontStyle.Color.G, fontStyle.Color.B));
            }

            return fontElement;
        }

        /// <summary>
        /// Returns the <see cref="CustomTypes.SkinFontStyle"/> from the specified font XML element
        /// </summary>
        /// <param name="fontStyle"></param>
        /// <returns></returns>
        private CustomTypes.SkinFontStyle RetrieveFontStyle(XElement fontStyle)
        {
            XAttribute attribute = GetAttribute(fontStyle, "id", true, true);
            String id = attribute.Value;
            Boolean isBold = false;
            Boolean isItalic = false;
            Boolean isUnderlined = false;
            Color color = Colors.Black;

            attribute = GetAttribute(fontStyle, "family", true, true);
            String fontFamily = attribute.Value;

            attribute = GetAttribute(fontStyle, "size", true, true);
            // Size must parse as a positive integer, so values such as 0, -3 or 12.5 are rejected.
            if (!Int32.TryParse(attribute.Value, out int fontSize) || fontSize <= 0)
            {
                ThrowMissingOrInvalidAttributeValueException(fontStyle.ToString(), "size");
            }

            attribute = GetAttribute(fontStyle, "weight", required: false, checkNullOrEmptyValue: true);
            // Only the exact text Bold sets bold; any other weight value is read as normal weight.
            if (attribute != null && attribute.Value.Equals("Bold"))
            {
                isBold = true;
            }

            attribute = GetAttribute(fontStyle, "italic", required: false, checkNullOrEmptyValue: true);
            // Boolean.TryParse accepts true or false in any letter case; other text throws a skin
            // data exception.
            if (attribute != null && !Boolean.TryParse(attribute.Value, out isItalic))
            {
                ThrowMissingOrInvalidAttributeValueException(fontStyle.ToString(), "italic");
            }

            attribute = GetAttribute(fontStyle, "underline", required: false, checkNullOrEmptyValue: true);
            if (attribute != null && !Boolean.TryParse(attribute.Value, out isUnderlined))
            {
                ThrowMissingOrInvalidAttributeValueException(fontStyle.ToString(), "underline");
            }

            attribute = GetAttribute(fontStyle, "color", required: false, checkNullOrEmptyValue: true);
            if (attribute != null)
            {
                // Any color text that converts to all-zero channels is treated like a missing
                // value and rejected.
                color = (Color)ColorConverter.ConvertFromString(attribute.Value);

                if (color == default(Color))
                {
                    ThrowMissingOrInvalidAttributeValueException(fontStyle.ToString(), "color");
                }
            }

            // If the font style cannot be created with the given family, it is retried with Arial.
            // If that also fails, the first exception is thrown again.
            try
            {
                return new CustomTypes.SkinFontStyle(id, fontFamily, fontSize, isBold, isItalic, isUnderlined, color);
            }
            catch (Exception ex)
            {
                try
                {
                    return new CustomTypes.SkinFontStyle(id, "Arial", fontSize, isBold, isItalic, isUnderlined, color);
                }
                catch (Exception)
                {
                    throw ex;
                }
            }
        }

        /// <summary>
        /// Loads all available label styles from Skin Definition
        /// </summary>
        private void LoadLabelStyles()
        {
            // Label styles resolve their font by id, so FontStyles must already be filled.
            IEnumerable<XElement> labelStyles = this._xmlDoc.Elements("root").Elements("styles").Elements("labelStyles").Elements("labelStyle");
            foreach (XElement labelStyle in labelStyles)
            {
                this.LabelStyles.Add(this.RetrieveLabelStyle(labelStyle));
            }
        }

        /// <summary>
        /// Removes the LabelStyles element and recreates it from <see cref="LabelStyles"/>
        /// </summary>
        private void StoreLabelStyles()
        {
            // Same rebuild scheme as StoreImages, applied to the labelStyles container.
            this._xmlDoc.Elements("root").Elements("styles").Elements("labelStyles").Elements("labelStyle").Select(i => i).Remove();
            IEnumerable<XElement> labelStyleElements = this._xmlDoc.Elements("root").Elements("styles").Elements("labelStyles").Select(i => i);

            foreach (CustomTypes.SkinLabelStyle labelStyle in this.LabelStyles)
            {
                labelStyleElements.First().Add(this.CreateLabelStyleNode(labelStyle));
            }
        }

        /// <summary>
        /// Create the XML representation of the specified <see cref="CustomTypes.SkinLabelStyle"/>
        /// </summary>
        /// <param name="labelStyle"></param>
        /// <returns></returns>
        private XElement CreateLabelStyleNode(CustomTypes.SkinLabelStyle labelStyle)
        {
            // The font is stored as the font style's id, which RetrieveLabelStyle looks up again
            // in FontStyles.
            XElement labelElement = XElement.Parse(@"<labelStyle id=""" + labelStyle.Id + @""" font=""" + labelStyle.FontStyle.Id + @"""/>");

            // TopLeft, line breaks shown and overflow tooltip shown are the loading defaults, so
            // they are left out of the file.
            if (labelStyle.TextAlignment != CustomTypes.Alignment.TopLeft)
            {
                labelElement.SetAttributeValue("textAlignment", labelStyle.TextAlignment);
            }

            if (!labelStyle.ShowLineBreaks)
            {
                // A bool passed to SetAttributeValue is written as lowercase false, which
                // Boolean.TryParse reads back.
                labelElement.SetAttributeValue("showLineBreaks", labelStyle.ShowLineBreaks);
            }

            if (!labelStyle.ShowOverflowTooltip)
            {
                labelElement.SetAttributeValue("showOverflowTooltip", labelStyle.ShowOverflowTooltip);
            }

            return labelElement;
        }

        /// <summary>
        /// Returns the <see cref="CustomTypes.SkinLabelStyle"/> from the specified label XML element
        /// </summary>
        /// <param name="labelStyle"></param>
        /// <returns></returns>
        private CustomTypes.SkinLabelStyle RetrieveLabelStyle(XElement labelStyle)
        {
            CustomTypes.SkinFontStyle fontStyle;
            CustomTypes.Alignment textAlignment = CustomTypes.Alignment.TopLeft;
            Boolean showLineBreaks = true;
            Boolean showOverflowTooltip = true;

            XAttribute attribute = GetAttribute(labelStyle, "id", required: true, checkNullOrEmptyValue: true);
            String id = attribute.Value;

            attribute = GetAttribute(labelStyle, "font", required: true, checkNullOrEmptyValue: true);
            // The lookup runs against FontStyles by id; no match throws a skin data exception
            // naming the font attribute.
            fontStyle = this.FontStyles.FirstOrDefault(i => i.Id.Equals(attribute.Value));
            if (fontStyle == null)
            {
                ThrowMissingOrInvalidAttributeValueException(labelStyle.ToString(), "font");
            }

            // Enum.TryParse is case-sensitive, so the alignment must match a member name as
            // SetAttributeValue writes it.
            attribute = GetAttribute(labelStyle, "textAlignment", false, true);
            if (attribute != null && !Enum.TryParse<CustomTypes.Alignment>(attribute.Value, out textAlignment))
            {
                ThrowMissingOrInvalidAttributeValueException(labelStyle.ToString(), "textAlignment");
            }

            attribute = GetAttribute(labelStyle, "showLineBreaks", false, true);
            if (attribute != null && !Boolean.TryParse(attribute.Value, out showLineBreaks))
            {
                ThrowMissingOrInvalidAttributeValueException(labelStyle.ToString(), "showLineBreaks");
            }

            attribute = GetAttribute(labelStyle, "showOverflowTooltip", false, true);
            if (attribute != null && !Boolean.TryParse(attribute.Value, out showOverflowTooltip))
            {
                ThrowMissingOrInvalidAttributeValueException(labelStyle.ToString(), "showOverflowTooltip");
            }

            return new CustomTypes.SkinLabelStyle(id, fontStyle, textAlignment, showLineBreaks, showOverflowTooltip);
        }

        /// <summary>
        /// Loads all available textbox styles from Skin Definition
        /// </summary>
        private void LoadTextBoxStyles()
        {
            IEnumerable<XElement> textBoxStyles = this._xmlDoc.Elements("root").Elements("styles").Elements("textBoxStyles").Elements("textBoxStyle");
            foreach (XElement textBoxStyle in textBoxStyles)
            {
                this.TextBoxStyles.Add(this.RetrieveTextBoxStyle(textBoxStyle));
            }
        }

        /// <summary>
        /// Removes the TextBoxStyles element and recreates it from <see cref="TextBoxStyles"/>
        /// </summary>
        private void StoreTextBoxStyles()
        {
            // Same rebuild scheme as StoreImages, applied to the textBoxStyles container.
            this._xmlDoc.Elements("root").Elements("styles").Elements("textBoxStyles").Elements("textBoxStyle").Select(i => i).Remove();
            IEnumerable<XElement> textBoxStyleElements = this._xmlDoc.Elements("root").Elements("styles").Elements("textBoxStyles").Select(i => i);

            foreach (CustomTypes.SkinTextboxStyle textBoxStyle in this.TextBoxStyles)
            {
                textBoxStyleElements.First().Add(this.CreateTextBoxStyleNode(textBoxStyle));
            }
        }

        /// <summary>
        /// Create the XML representation of the specified <see cref="CustomTypes.SkinTextboxStyle"/>
        /// </summary>
        /// <param name="textBoxStyle"></param>
        /// <returns></returns>
        private XElement CreateTextBoxStyleNode(CustomTypes.SkinTextboxStyle textBoxStyle)
        {
            // Textbox styles keep only id, font and alignment, where Left is the default that is
            // left out.
            XElement textBoxElement = XElement.Parse(@"<textBoxStyle id=""" + textBoxStyle.Id + @""" font=""" + textBoxStyle.FontStyle.Id + @"""/>");

            if (textBoxStyle.TextAlignment != CustomTypes.SkinTextboxStyle.Alignment.Left)
            {
                textBoxElement.SetAttributeValue("textAlignment", textBoxStyle.TextAlignment);
            }

            return textBoxElement;
        }
        /// <summary>
        /// Returns the <see cref="CustomTypes.SkinTextboxStyle"/> from the specified textbox XML element
        /// </summary>
        /// <param name="textBoxStyle"></param>
        /// <returns></returns>
        private CustomTypes.SkinTextboxStyle RetrieveTextBoxStyle(XElement textBoxStyle)
        {
            XAttribute attribute = null;
            CustomTypes.SkinFontStyle fontStyle = null;
            CustomTypes.SkinTextboxStyle.Alignment textAlignment = CustomTypes.SkinTextboxStyle.Alignment.Left;

            attribute = GetAttribute(textBoxStyle, "id", required: true, checkNullOrEmptyValue: true);
            String id = attribute.Value;

            attribute = GetAttribute(textBoxStyle, "font", required: true, checkNullOrEmptyValue: true);
            // Like label styles, textbox styles need FontStyles loaded, as the font is resolved by
            // id.
            fontStyle = this.FontStyles.FirstOrDefault(i => i.Id.Equals(attribute.Value));
            if (fontStyle == null)
            {
                ThrowMissingOrInvalidAttributeValueException(textBoxStyle.ToString(), "font");
            }

            attribute = GetAttribute(textBoxStyle, "textAlignment", false, true);
            // The textbox alignment uses its own enum, not the shared Alignment used by labels and
            // windows.
            if (attribute != null && !Enum.TryParse<CustomTypes.SkinTextboxStyle.Alignment>(attribute.Value, out textAlignment))
            {
                ThrowMissingOrInvalidAttributeValueException(textBoxStyle.ToString(), "textAlignment");
            }

            return new CustomTypes.SkinTextboxStyle(id, fontStyle, textAlignment);
        }

        /// <summary>
        /// Loads all available image styles from Skin Definition
        /// </summary>
        private void LoadImageStyles()
        {
            IEnumerable<XElement> imageStyleElements = this._xmlDoc.Elements("root").Elements("styles").Elements("imageStyles").Elements("imageStyle");
            foreach (XElement imageStyleElement in imageStyleElements)
            {
                this.ImageStyles.Add(this.RetrieveImageStyle(imageStyleElement));
            }
        }

        /// <summary>
        /// Removes the ImageStyles element and recreates it from <see cref="ImageStyles"/>
        /// </summary>
        private void StoreImageStyles()
        {
            // Same rebuild scheme as StoreImages, applied to the imageStyles container.
            this._xmlDoc.Elements("root").Elements("styles").Elements("imageStyles").Elements("imageStyle").Select(i => i).Remove();
            IEnumerable<XElement> imageStyleElements = this._xmlDoc.Elements("root").Elements("styles").Elements("imageStyles").Select(i => i);

            foreach (CustomTypes.SkinImageStyle imageStyle in this.ImageStyles)
            {
                imageStyleElements.First().Add(this.CreateImageStyleNode(imageStyle));
            }
        }

        /// <summary>
        /// Create the XML representation of the specified <see cref="CustomTypes.SkinImageStyle"/>
        /// </summary>
        /// <param name="imageStyle"></param>
        /// <returns></returns>
        private XElement CreateImageStyleNode(CustomTypes.SkinImageStyle imageStyle)
        {
            // Only the id is stored for an image style.
            return XElement.Parse(@"<imageStyle id=""" + imageStyle.Id + @""" />");
        }
        /// <summary>
        /// Returns the <see cref="CustomTypes.SkinImageStyle"/> from the specified image style XML element
        /// </summary>
        /// <param name="imageStyle"></param>
        /// <returns></returns>
        private CustomTypes.SkinImageStyle RetrieveImageStyle(XElement imageStyle)
        {
            // RetrieveSkinContentElement later looks up the style with id defaultImageStyle among
            // these.
            return new CustomTypes.SkinImageStyle(GetAttribute(imageStyle, "id", required: true, checkNullOrEmptyValue: true).Value);
        }

        /// <summary>
        /// Loads all available button styles from Skin Definition
        /// </summary>
        private void LoadButtonStyles()
        {
            IEnumerable<XElement> buttonStyles = this._xmlDoc.Elements("root").Elements("styles").Elements("buttonStyles").Elements("buttonStyle");
            foreach (XElement buttonStyle in buttonStyles)
            {
                this.ButtonStyles.Add(this.RetrieveButtonStyle(buttonStyle));
            }
        }

        /// <summary>
        /// Removes the ButtonStyle element and recreates it from <see cref="ButtonStyles"/>
        /// </summary>
        private void StoreButtonStyles()
        {
            // Same rebuild scheme as StoreImages, applied to the buttonStyles container.
            this._xmlDoc.Elements("root").Elements("styles").Elements("buttonStyles").Elements("buttonStyle").Select(i => i).Remove();
            IEnumerable<XElement> buttonStyleElements = this._xmlDoc.Elements("root").Elements("styles").Elements("buttonStyles").Select(i => i);

            foreach (CustomTypes.SkinButtonStyle buttonStyle in this.ButtonStyles)
            {
                buttonStyleElements.First().Add(this.CreateButtonStyleNode(buttonStyle));
            }
        }

        /// <summary>
        /// Create the XML representation of the specified <see cref="CustomTypes.SkinButtonStyle"/>
        /// </summary>
        /// <param name="buttonStyle"></param>
        /// <returns></returns>
        private XElement CreateButtonStyleNode(CustomTypes.SkinButtonStyle buttonStyle)
        {
            // The font is stored by font style id, as for labels.
            XElement buttonElement = XElement.Parse(@"<buttonStyle id=""" + buttonStyle.Id + @""" font=""" + buttonStyle.FontStyle.Id + @""" />");

            // An image takes precedence: when a button has both, only the image key is written. A
            // color with all channels zero counts as no color.
            if (buttonStyle.BackgroundImage != null && !String.IsNullOrEmpty(buttonStyle.BackgroundImage.ImagePath))
            {
                buttonElement.SetAttributeValue("backgroundImage", buttonStyle.BackgroundImage.Key);
            }
            else if (buttonStyle.BackgroundColor != default(Color))
            {
                buttonElement.SetAttributeValue("backgroundColor", String.Format("#{0:X2}{1:X2}{2:X2}", buttonStyle.BackgroundColor.R, buttonStyle.BackgroundColor.G, buttonStyle.BackgroundColor.B));
            }

            return buttonElement;
        }

        /// <summary>
        /// Returns the <see cref="CustomTypes.SkinButtonStyle"/> from the specified button XML element
        /// </summary>
        /// <param name="buttonStyle"></param>
        /// <returns></returns>
        private CustomTypes.SkinButtonStyle RetrieveButtonStyle(XElement buttonStyle)
        {
            XAttribute attribute = null;
            CustomTypes.SkinFontStyle fontStyle = null;
            CustomTypes.ImageViewModel backgroundImage = null;
            Color backgroundColor = new Color();

            attribute = GetAttribute(buttonStyle, "id", true, true);
            String id = attribute.Value;

            attribute = GetAttribute(buttonStyle, "font", true, true);
            String fontId = attribute.Value;
            // The font is looked up by id in FontStyles, which load before button styles.
            fontStyle = this.FontStyles.FirstOrDefault(i => i.Id.Equals(fontId));
            if (fontStyle == null)
            {
                ThrowMissingOrInvalidAttributeValueException(buttonStyle.ToString(), "font");
            }

            // A button may carry both an image and a color when read; both are passed to the
            // constructor.
            attribute = GetAttribute(buttonStyle, "backgroundImage", required: false, checkNullOrEmptyValue: true);
            if (attribute != null)
            {
                if (!this.Images.Contains(this.Images.FirstOrDefault(i => i.Key.Equals(attribute.Value))))
                {
                    ThrowMissingOrInvalidAttributeValueException(buttonStyle.ToString(), "backgroundImage");
                }

                backgroundImage = this.Images.First(i => i.Key.Equals(attribute.Value));
            }

            attribute = GetAttribute(buttonStyle, "backgroundColor", required: false, checkNullOrEmptyValue: true);
            if (attribute != null)
            {
                backgroundColor = (Color)ColorConverter.ConvertFromString(attribute.Value);

                if (backgroundColor == default(Color))
                {
                    ThrowMissingOrInvalidAttributeValueException(buttonStyle.ToString(), "color");
                }
            }

            return new CustomTypes.SkinButtonStyle(id, fontStyle, backgroundColor, backgroundImage);
        }


        /// <summary>
        /// Loads all available header styles from Skin Definition
        /// </summary>
        private void LoadHeaderStyles()
        {
            IEnumerable<XElement> headerStyles = this._xmlDoc.Elements("root").Elements("styles").Elements("headerStyles").Elements("headerStyle");
            foreach (XElement headerStyle in headerStyles)
            {
                this.HeaderStyles.Add(this.RetrieveHeaderStyle(headerStyle));
            }
        }

        /// <summary>
        /// Removes the HeaderStyles element and recreates it from <see cref="HeaderStyles"/>
        /// </summary>
        private void StoreHeaderStyles()
        {
            // Same rebuild scheme as StoreImages, applied to the headerStyles container.
            this._xmlDoc.Elements("root").Elements("styles").Elements("headerStyles").Elements("headerStyle").Select(i => i).Remove();
            IEnumerable<XElement> headerStyleElements = this._xmlDoc.Elements("root").Elements("styles").Elements("headerStyles").Select(i => i);

            foreach (CustomTypes.SkinHeaderStyle headerStyle in this.HeaderStyles)
            {
                headerStyleElements.First().Add(this.CreateHeaderStyleNode(headerStyle));
            }
        }

        /// <summary>
        /// Create the XML representation of the specified <see cref="CustomTypes.SkinHeaderStyle"/>
        /// </summary>
        /// <param name="headerStyle"></param>
        /// <returns></returns>
        private XElement CreateHeaderStyleNode(CustomTypes.SkinHeaderStyle headerStyle)
        {
            // The tab attributes store button style ids, which RetrieveHeaderStyle resolves
            // against ButtonStyles.
            XElement headerElement = XElement.Parse(@"<headerStyle id=""" + headerStyle.Id + @""" height=""" + headerStyle.Height + @""" selectedTab=""" + headerStyle.SelectedTab.Id + @""" unselectedTab=""" + headerStyle.UnselectedTab.Id + @""" />");

            // MiddleCenter and Fill are the loading defaults and are left out when unchanged.
            if (headerStyle.BackgroundPosition != CustomTypes.Alignment.MiddleCenter)
            {
                headerElement.SetAttributeValue("backgroundPosition", headerStyle.BackgroundPosition);
            }

            if (headerStyle.BackgroundStretch != CustomTypes.BackgroundStretch.Fill)
            {
                headerElement.SetAttributeValue("backgroundStretch", headerStyle.BackgroundStretch);
            }

            if (headerStyle.BackgroundImage != null && !String.IsNullOrEmpty(headerStyle.BackgroundImage.ImagePath))
            {
                headerElement.SetAttributeValue("backgroundImage", headerStyle.BackgroundImage.Key);
            }

            // Unlike button nodes, a header node may carry both an image and a color.
            if (headerStyle.BackgroundColor != default(Color))
            {
                headerElement.SetAttributeValue("backgroundColor", String.Format("#{0:X2}{1:X2}{2:X2}", headerStyle.BackgroundColor.R, headerStyle.BackgroundColor.G, headerStyle.BackgroundColor.B));
            }
            return headerElement;
        }

        /// <summary>
        /// Returns the <see cref="CustomTypes.SkinHeaderStyle"/> from the specified header XML element
        /// </summary>
        /// <param name="headerStyle"></param>
        /// <returns></returns>
        private CustomTypes.SkinHeaderStyle RetrieveHeaderStyle(XElement headerStyle)
        {
            XAttribute attribute = null;
            CustomTypes.Alignment backgroundPosition = CustomTypes.Alignment.MiddleCenter;
            CustomTypes.BackgroundStretch backgroundStretch = CustomTypes.BackgroundStretch.Fill;
            Int32 height = 0;
            CustomTypes.ImageViewModel backgroundImage = null;
            Color backgroundColor = new Color();
            CustomTypes.SkinButtonStyle selectedTab = null;
            CustomTypes.SkinButtonStyle unselectedTab = null;

            // Stretch and position are read before the id, so an invalid value throws before a
            // missing id would be reported.
            attribute = GetAttribute(headerStyle, "backgroundStretch", false, true);
            if (attribute != null && !Enum.TryParse<CustomTypes.BackgroundStretch>(attribute.Value, out backgroundStretch))
            {
                ThrowMissingOrInvalidAttributeValueException(headerStyle.ToString(), "backgroundStretch");
            }

            attribute = GetAttribute(headerStyle, "backgroundPosition", false, true);
            if (attribute != null && !Enum.TryParse<CustomTypes.Alignment>(attribute.Value, out backgroundPosition))
            {
                ThrowMissingOrInvalidAttributeValueException(headerStyle.ToString(), "backgroundPosition");
            }

            attribute = GetAttribute(headerStyle, "id", true, true);
            String id = attribute.Value;

            attribute = GetAttribute(headerStyle, "height", true, true);
            // Height may be zero but not negative or non-numeric.
            if (!Int32.TryParse(attribute.Value, out height) || height < 0)
            {
                ThrowMissingOrInvalidAttributeValueException(headerStyle.ToString(), "height");
            }

            attribute = GetAttribute(headerStyle, "backgroundImage", false, true);
            if (attribute != null)
            {
                if (!this.Images.Contains(this.Images.FirstOrDefault(i => i.Key.Equals(attribute.Value))))
                {
                    ThrowMissingOrInvalidAttributeValueException(headerStyle.ToString(), "backgroundImage");
                }

                backgroundImage = this.Images.First(i => i.Key.Equals(attribute.Value));
            }

            attribute = GetAttribute(headerStyle, "backgroundColor", false, true);
            if (attribute != null)
            {
                backgroundColor = (Color)ColorConverter.ConvertFromString(attribute.Value);

                if (backgroundColor == default(Color))
                {
                    ThrowMissingOrInvalidAttributeValueException(headerStyle.ToString(), "color");
                }
            }

            attribute = GetAttribute(headerStyle, "selectedTab", true, true);
            String selectedTabId = attribute.Value;
            // The selected and unselected tabs must both name loaded button styles; either one
            // missing throws.
            selectedTab = this.ButtonStyles.FirstOrDefault(b => b.Id.Equals(selectedTabId));
            if (selectedTab == null)
            {
                ThrowMissingOrInvalidAttributeValueException(headerStyle.ToString(), "selectedTab");
            }

            attribute = GetAttribute(headerStyle, "unselectedTab", true, true);
            String unselectedTabId = attribute.Value;
            unselectedTab = this.ButtonStyles.FirstOrDefault(b => b.Id.Equals(unselectedTabId));
            if (unselectedTab == null)
            {
                ThrowMissingOrInvalidAttributeValueException(headerStyle.ToString(), "unselectedTab");
            }

            return new CustomTypes.SkinHeaderStyle(id, height, backgroundColor, backgroundImage, backgroundPosition, backgroundStretch, selectedTab, unselectedTab);
        }

        /// <summary>
        /// Loads all window styles from the skin definition
        /// </summary>
        private void LoadWindowStyles()
        {
            // Window styles load after header and footer styles, which they refer to by id.
            IEnumerable<XElement> windowStyles = this._xmlDoc.Elements("root").Elements("styles").Elements("windowStyles").Elements("windowStyle");
            foreach (XElement windowStyle in windowStyles)
            {
                this.WindowStyles.Add(this.RetrieveWindowStyle(windowStyle));
            }
        }

        /// <summary>
        /// Removes the WindowStyles element and recreates it from <see cref="WindowStyles"/>
        /// </summary>
        private void StoreWindowStyles()
        {
            // Every window's footer is reset to DefaultFooter before the nodes are built, so each
            // saved window names that footer.
            this.ApplyDefaultFooterStyle();

            // Same rebuild scheme as StoreImages, applied to the windowStyles container.
            this._xmlDoc.Elements("root").Elements("styles").Elements("windowStyles").Elements("windowStyle").Select(i => i).Remove();
            IEnumerable<XElement> windowStyleElements = this._xmlDoc.Elements("root").Elements("styles").Elements("windowStyles").Select(i => i);

            foreach (CustomTypes.SkinWindowStyle windowStyle in this.WindowStyles)
            {
                windowStyleElements.First().Add(this.CreateWindowStyleNode(windowStyle));
            }
        }

        /// <summary>
        /// Create the XML representation of the specified <see cref="CustomTypes.SkinWindowStyle"/>
        /// </summary>
        /// <param name="windowStyle"></param>
        /// <returns></returns>
        private XElement CreateWindowStyleNode(CustomTypes.SkinWindowStyle windowStyle)
        {
            // Width, height and the header style id are written for every window.
            XElement windowStyleElement = XElement.Parse(@"<windowStyle id=""" + windowStyle.Id + @""" width=""" + windowStyle.WindowSize.Width.ToString() + @""" height=""" + windowStyle.WindowSize.Height.ToString() + @""" header=""" + windowStyle.HeaderStyle.Id + @""" />");

            // A percentage of 0 means none and is left out; 50 is written as displayHeight 50%.
            if (windowStyle.WindowSize.PercentualDisplayHeight != 0)
            {
                windowStyleElement.SetAttributeValue("displayHeight", windowStyle.WindowSize.PercentualDisplayHeight.ToString() + "%");
            }

            if (windowStyle.WindowSize.PercentualDisplayWidth != 0)
            {
                windowStyleElement.SetAttributeValue("displayWidth", windowStyle.WindowSize.PercentualDisplayWidth.ToString() + "%");
            }

            if (windowStyle.Alignment != CustomTypes.Alignment.MiddleCenter)
            {
                windowStyleElement.SetAttributeValue("alignment", windowStyle.Alignment);
            }

            // isResizable is written only when true and windowBorder only when false, matching the
            // defaults used when loading.
            if (windowStyle.IsResizable)
            {
                windowStyleElement.SetAttributeValue("isResizable", windowStyle.IsResizable);
            }

            if (!windowStyle.ShowWindowBorder)
            {
                windowStyleElement.SetAttributeValue("windowBorder", windowStyle.ShowWindowBorder);
            }

            if (windowStyle.BackgroundImage != null && !String.IsNullOrEmpty(windowStyle.BackgroundImage.ImagePath))
            {
                windowStyleElement.SetAttributeValue("backgroundImage", windowStyle.BackgroundImage.Key);
            }

            if (windowStyle.Footer != null)
            {
                windowStyleElement.SetAttributeValue("footer", windowStyle.Footer.Id);
            }

            // TopLeft and Fill are the loading defaults for windows, so they are left out when
            // unchanged.
            if (windowStyle.BackgroundPosition != CustomTypes.Alignment.TopLeft)
            {
                windowStyleElement.SetAttributeValue("backgroundPosition", windowStyle.BackgroundPosition);
            }

            if (windowStyle.BackgroundStretch != CustomTypes.BackgroundStretch.Fill)
            {
                windowStyleElement.SetAttributeValue("backgroundStretch", windowStyle.BackgroundStretch);
            }

            if (windowStyle.BackgroundColor != default(Color))
            {
                windowStyleElement.SetAttributeValue("backgroundColor", String.Format("#{0:X2}{1:X2}{2:X2}", windowStyle.BackgroundColor.R, windowStyle.BackgroundColor.G, windowStyle.BackgroundColor.B));
            }

            return windowStyleElement;
        }

        /// <summary>
        /// Returns the <see cref="CustomTypes.SkinWindowStyle"/> from the specified window XML element
        /// </summary>
        /// <param name="windowStyle"></param>
        /// <returns></returns>
        private CustomTypes.SkinWindowStyle RetrieveWindowStyle(XElement windowStyle)
        {
            CustomTypes.BackgroundStretch backgroundStretch = CustomTypes.BackgroundStretch.Fill;
            CustomTypes.Alignment backgroundPosition = CustomTypes.Alignment.TopLeft;
            CustomTypes.SkinFooterStyle footer = null;

            Int32 displayWidth = 0;
            Int32 displayHeight = 0;

            // A display size must contain a percent sign. The text after RemoveChar is parsed, and
            // the TryParse result is not checked, so an unparsable value leaves the percentage at
            // 0.
            XAttribute attribute = GetAttribute(windowStyle, "displayWidth", required: false, checkNullOrEmptyValue: true);
            if (attribute != null)
            {
                if (!attribute.Value.Contains('%'))
                {
                    ThrowMissingOrInvalidAttributeValueException(windowStyle.ToString(), "displayWidth");
                }
                Int32.TryParse(attribute.Value.RemoveChar('%'), out displayWidth);
            }

            attribute = GetAttribute(windowStyle, "displayHeight", required: false, checkNullOrEmptyValue: true);
            if (attribute != null)
            {
                if (!attribute.Value.Contains('%'))
                {
                    ThrowMissingOrInvalidAttributeValueException(windowStyle.ToString(), "displayHeight");
                }
                Int32.TryParse(attribute.Value.RemoveChar('%'), out displayHeight);
            }

            attribute = GetAttribute(windowStyle, "footer", false, true);
            if (attribute != null)
            {
                // The footer id must name a loaded footer style, as First throws if none matches.
                footer = this.FooterStyles.First(i => i.Id.Equals(attribute.Value));
            }


            Boolean isResizable = false;
            attribute = GetAttribute(windowStyle, "isResizable", false, true);
            if (attribute != null && !Boolean.TryParse(attribute.Value, out isResizable))
            {
                ThrowMissingOrInvalidAttributeValueException(windowStyle.ToString(), "isResizable");
            }

            attribute = GetAttribute(windowStyle, "backgroundStretch", false, true);
            if (attribute != null && !Enum.TryParse<CustomTypes.BackgroundStretch>(attribute.Value, out backgroundStretch))
            {
                ThrowMissingOrInvalidAttributeValueException(windowStyle.ToString(), "backgroundStretch");
            }

            attribute = GetAttribute(windowStyle, "backgroundPosition", false, true);
            if (attribute != null && !Enum.TryParse<CustomTypes.Alignment>(attribute.Value, out backgroundPosition))
            {
                ThrowMissingOrInvalidAttributeValueException(windowStyle.ToString(), "backgroundPosition");
            }

            attribute = GetAttribute(windowStyle, "id", true, true);
            String id = attribute.Value;
            attribute = GetAttribute(windowStyle, "width", true, true);

            Int32 width = 0;
            // A window must be at least 450 wide and 100 high; for example, width 449 or height 99
            // is rejected.
            if (!Int32.TryParse(attribute.Value, out width) || width < 450)
            {
                ThrowMissingOrInvalidAttributeValueException(windowStyle.ToString(), "width");
            }

            Int32 height = 0;
            attribute = GetAttribute(windowStyle, "height", true, true);
            if (!Int32.TryParse(attribute.Value, out height) || height < 100)
            {
                ThrowMissingOrInvalidAttributeValueException(windowStyle.ToString(), "height");
            }

            attribute = GetAttribute(windowStyle, "header", true, true);
            // The header is resolved by id against HeaderStyles, which load before windows.
            CustomTypes.SkinHeaderStyle headerStyle = this.HeaderStyles.FirstOrDefault(h => h.Id.Equals(attribute.Value));
            if (headerStyle == null)
            {
                ThrowMissingOrInvalidAttributeValueException(windowStyle.ToString(), "header");
            }

            CustomTypes.Alignment alignment = CustomTypes.Alignment.MiddleCenter;
            attribute = GetAttribute(windowStyle, "alignment", false, true);
            if (attribute != null && !Enum.TryParse<CustomTypes.Alignment>(attribute.Value, out alignment))
            {
                ThrowMissingOrInvalidAttributeValueException(windowStyle.ToString(), "alignment");
            }

            CustomTypes.ImageViewModel backgroundImage = null;
            attribute = GetAttribute(windowStyle, "backgroundImage", required: false, checkNullOrEmptyValue: true);
            if (attribute != null)
            {
                // The background image key must name a loaded image, otherwise a skin data
                // exception names the attribute.
                if (!this.Images.Contains(this.Images.FirstOrDefault(i => i.Key.Equals(attribute.Value))))
                {
                    ThrowMissingOrInvalidAttributeValueException(windowStyle.ToString(), "backgroundImage");
                }

                backgroundImage = this.Images.First(i => i.Key.Equals(attribute.Value));
            }

            Color backgroundColor = new Color();
            attribute = GetAttribute(windowStyle, "backgroundColor", required: false, checkNullOrEmptyValue: true);
            if (attribute != null)
            {
                backgroundColor = (Color)ColorConverter.ConvertFromString(attribute.Value);

                if (backgroundColor == default(Color))
                {
                    ThrowMissingOrInvalidAttributeValueException(windowStyle.ToString(), "color");
                }
            }

            Boolean showWindowBorder = true;
            attribute = GetAttribute(windowStyle, "windowBorder", required: false, checkNullOrEmptyValue: true);
            if (attribute != null && !Boolean.TryParse(attribute.Value, out showWindowBorder))
            {
                ThrowMissingOrInvalidAttributeValueException(windowStyle.ToString(), "windowBorder");
            }

            // WindowSize takes height before width, and the size is marked as a fullscreen size.
            CustomTypes.WindowSize size = new CustomTypes.WindowSize(height, width, displayHeight, displayWidth, CustomTypes.RemarkTemplateType.Fullscreen);
            return new CustomTypes.SkinWindowStyle(id, size, headerStyle, alignment, backgroundImage, backgroundColor, backgroundPosition, backgroundStretch, showWindowBorder, isResizable, footer);
        }

        /// <summary>
        /// Loads all available insertion styles from Skin Definition
        /// </summary>
        private void LoadInsertionStyles()
        {
            IEnumerable<XElement> insertionStyles = this._xmlDoc.Elements("root").Elements("styles").Elements("insertionStyles").Elements("insertionStyle");
            foreach (XElement insertionStyle in insertionStyles)
            {
                this.InsertionStyles.Add(this.RetrieveInsertionStyle(insertionStyle));
            }
        }

        /// <summary>
        /// Removes the InsertionStyles element and recreates it from <see cref="InsertionStyles"/>
        /// </summary>
        private void StoreInsertionStyles()
        {
            // Same rebuild scheme as StoreImages, applied to the insertionStyles container.
            this._xmlDoc.Elements("root").Elements("styles").Elements("insertionStyles").Elements("insertionStyle").Select(i => i).Remove();
            IEnumerable<XElement> insertionStyleElements = this._xmlDoc.Elements("root").Elements("styles").Elements("insertionStyles").Select(i => i);

            foreach (CustomTypes.SkinInsertionStyle insertionStyle in this.InsertionStyles)
            {
                insertionStyleElements.First().Add(this.CreateInsertionStyleNode(insertionStyle));
            }
        }

        /// <summary>
        /// Create the XML representation of the specified <see cref="CustomTypes.SkinInsertionStyle"/>
        /// </summary>
        /// <param name="insertionStyle"></param>
        /// <returns></returns>
        private XElement CreateInsertionStyleNode(CustomTypes.SkinInsertionStyle insertionStyle)
        {
            // animationDuration is written for every insertion style, so the default of 400 also
            // appears in saved files.
            XElement insertionStyleElement = XElement.Parse(@"<insertionStyle id=""" + insertionStyle.Id + @""" width=""" + insertionStyle.WindowSize.Width.ToString() + @""" height=""" + insertionStyle.WindowSize.Height.ToString() + @""" animationDuration=""" + insertionStyle.AnimationDuration.ToString() + @""" />");

            if (insertionStyle.WindowSize.PercentualDisplayHeight != 0)
            {
                insertionStyleElement.SetAttributeValue("displayHeight", insertionStyle.WindowSize.PercentualDisplayHeight.ToString() + "%");
            }

            if (insertionStyle.WindowSize.PercentualDisplayWidth != 0)
            {
                insertionStyleElement.SetAttributeValue("displayWidth", insertionStyle.WindowSize.PercentualDisplayWidth.ToString() + "%");
            }

            // Each optional attribute below is written only when it differs from the default used
            // in RetrieveInsertionStyle.
            if (insertionStyle.Animation != CustomTypes.SkinInsertionStyle.AnimationType.RollIn)
            {
                insertionStyleElement.SetAttributeValue("animationType", insertionStyle.Animation);
            }

            if (insertionStyle.Alignment != CustomTypes.SkinInsertionStyle.InsertionAlignment.BottomRight)
            {
                insertionStyleElement.SetAttributeValue("alignment", insertionStyle.Alignment);
            }

            if (insertionStyle.BorderColor != default(Color))
            {
                insertionStyleElement.SetAttributeValue("borderColor", String.Format("#{0:X2}{1:X2}{2:X2}", insertionStyle.BorderColor.R, insertionStyle.BorderColor.G, insertionStyle.BorderColor.B));
            }

            // A thickness of 0 means no border and is left out, which matches the loader's rule
            // that a given thickness is at least 1.
            if (insertionStyle.BorderThickness != 0)
            {
                insertionStyleElement.SetAttributeValue("borderThickness", insertionStyle.BorderThickness);
            }

            if (insertionStyle.BackgroundImage != null && !String.IsNullOrEmpty(insertionStyle.BackgroundImage.ImagePath))
            {
                insertionStyleElement.SetAttributeValue("backgroundImage", insertionStyle.BackgroundImage.Key);
            }

            if (insertionStyle.BackgroundPosition != CustomTypes.Alignment.TopLeft)
            {
                insertionStyleElement.SetAttributeValue("backgroundPosition", insertionStyle.BackgroundPosition);
            }

            if (insertionStyle.BackgroundStretch != CustomTypes.BackgroundStretch.Fill)
            {
                insertionStyleElement.SetAttributeValue("backgroundStretch", insertionStyle.BackgroundStretch);
            }

            if (insertionStyle.BackgroundColor != default(Color))
            {
                insertionStyleElement.SetAttributeValue("backgroundColor", String.Format("#{0:X2}{1:X2}{2:X2}", insertionStyle.BackgroundColor.R, insertionStyle.BackgroundColor.G, insertionStyle.BackgroundColor.B));
            }

            if (insertionStyle.IsDocked)
            {
                insertionStyleElement.SetAttributeValue("isDocked", insertionStyle.IsDocked);
            }

            return insertionStyleElement;
        }

        /// <summary>
        /// Returns the <see cref="CustomTypes.SkinInsertionStyle"/> from the specified insertion XML element
        /// </summary>
        /// <param name="insertionStyle"></param>
        /// <returns></returns>
        private CustomTypes.SkinInsertionStyle RetrieveInsertionStyle(XElement insertionStyle)
        {
            // Defaults used when an attribute is absent: no border, BottomRight, TopLeft
            // background, Fill, RollIn over 400, and not docked.
            Int32 displayWidth = 0;
            Int32 displayHeight = 0;
            CustomTypes.BackgroundStretch backgroundStretch = CustomTypes.BackgroundStretch.Fill;
            Color borderColor = new Color();
            Int32 borderThickness = 0;
            CustomTypes.SkinInsertionStyle.InsertionAlignment alignment = CustomTypes.SkinInsertionStyle.InsertionAlignment.BottomRight;
            CustomTypes.Alignment backgroundPosition = CustomTypes.Alignment.TopLeft;
            CustomTypes.ImageViewModel backgroundImage = null;
            Color backgroundColor = new Color();
            CustomTypes.SkinInsertionStyle.AnimationType animation = CustomTypes.SkinInsertionStyle.AnimationType.RollIn;
            Int32 animationDuration = 400;
            Boolean isDocked = false;

            XAttribute attribute = GetAttribute(insertionStyle, "borderColor", false, true);
            if (attribute != null)
            {
                borderColor = (Color)ColorConverter.ConvertFromString(attribute.Value);

                if (borderColor == default(Color))
                {
                    ThrowMissingOrInvalidAttributeValueException(insertionStyle.ToString(), "color");
                }
            }

            attribute = GetAttribute(insertionStyle, "borderThickness", false, true);
            if (attribute != null)
            {
                // A given borderThickness must be at least 1; leaving the attribute out keeps 0.
                if (!Int32.TryParse(attribute.Value, out borderThickness) || borderThickness < 1)
                {
                    ThrowMissingOrInvalidAttributeValueException(insertionStyle.ToString(), "borderThickness");
                }
            }

            attribute = GetAttribute(insertionStyle, "backgroundStretch", false, true);
            if (attribute != null && !Enum.TryParse<CustomTypes.BackgroundStretch>(attribute.Value, out backgroundStretch))
            {
                ThrowMissingOrInvalidAttributeValueException(insertionStyle.ToString(), "backgroundStretch");
            }

            attribute = GetAttribute(insertionStyle, "displayWidth", required: false, checkNullOrEmptyValue: true);
            if (attribute != null)
            {
                if (!attribute.Value.Contains('%'))
                {
                    ThrowMissingOrInvalidAttributeValueException(insertionStyle.ToString(), "displayWidth");
                }
                // As for windows, a display size needs a percent sign, and an unparsable rest
                // leaves 0.
                Int32.TryParse(attribute.Value.RemoveChar('%'), out displayWidth);
            }

            attribute = GetAttribute(insertionStyle, "displayHeight", required: false, checkNullOrEmptyValue: true);
            if (attribute != null)
            {
                if (!attribute.Value.Contains('%'))
                {
                    ThrowMissingOrInvalidAttributeValueException(insertionStyle.ToString(), "displayHeight");
                }
                Int32.TryParse(attribute.Value.RemoveChar('%'), out displayHeight);
            }

            attribute = GetAttribute(insertionStyle, "id", true, true);
            String id = attribute.Value;

            attribute = GetAttribute(insertionStyle, "width", required: true, checkNullOrEmptyValue: true);
            Int32 width = 0;
            // Insertion windows must be at least 16 in each direction, far smaller than the 450 by
            // 100 minimum for windows.
            if (!Int32.TryParse(attribute.Value, out width) || width < 16)
            {
                ThrowMissingOrInvalidAttributeValueException(insertionStyle.ToString(), "width");
            }

            Int32 height = 0;
            attribute = GetAttribute(insertionStyle, "height", required: true, checkNullOrEmptyValue: true);
            if (!Int32.TryParse(attribute.Value, out height) || height < 16)
            {
                ThrowMissingOrInvalidAttributeValueException(insertionStyle.ToString(), "height");
            }

            attribute = GetAttribute(insertionStyle, "backgroundPosition", false, true);
            if (attribute != null && !Enum.TryParse<CustomTypes.Alignment>(attribute.Value, out backgroundPosition))
            {
                ThrowMissingOrInvalidAttributeValueException(insertionStyle.ToString(), "backgroundPosition");
            }

            attribute = GetAttribute(insertionStyle, "alignment", false, true);
            if (attribute != null && !Enum.TryParse<CustomTypes.SkinInsertionStyle.InsertionAlignment>(attribute.Value, out alignment))
            {
                ThrowMissingOrInvalidAttributeValueException(insertionStyle.ToString(), "alignment");
            }

            attribute = GetAttribute(insertionStyle, "backgroundImage", required: false, checkNullOrEmptyValue: true);
            if (attribute != null)
            {
                if (!this.Images.Contains(this.Images.FirstOrDefault(i => i.Key.Equals(attribute.Value))))
                {
                    ThrowMissingOrInvalidAttributeValueException(insertionStyle.ToString(), "backgroundImage");
                }

                backgroundImage = this.Images.First(i => i.Key.Equals(attribute.Value));
            }

            attribute = GetAttribute(insertionStyle, "backgroundColor", required: false, checkNullOrEmptyValue: true);
            if (attribute != null)
            {
                backgroundColor = (Color)ColorConverter.ConvertFromString(attribute.Value);

                if (backgroundColor == default(Color))
                {
                    ThrowMissingOrInvalidAttributeValueException(insertionStyle.ToString(), "backgroundColor");
                }
            }

            attribute = GetAttribute(insertionStyle, "animationType", required: false, checkNullOrEmptyValue: true);
            if (attribute != null && !Enum.TryParse<CustomTypes.SkinInsertionStyle.AnimationType>(attribute.Value, out animation))
            {
                ThrowMissingOrInvalidAttributeValueException(insertionStyle.ToString(), "animationType");
            }

            attribute = GetAttribute(insertionStyle, "animationDuration", required: false, checkNullOrEmptyValue: true);
            if (attribute != null && !Int32.TryParse(attribute.Value, out animationDuration))
            {
                ThrowMissingOrInvalidAttributeValueException(insertionStyle.ToString(), "animationDuration");
            }

            attribute = GetAttribute(insertionStyle, "isDocked", required: false, checkNullOrEmptyValue: true);
            if (attribute != null && !Boolean.TryParse(attribute.Value, out isDocked))
            {
                ThrowMissingOrInvalidAttributeValueException(insertionStyle.ToString(), "isDocked");
            }

            // The size is marked as an insertion size, with height again before width.
            CustomTypes.WindowSize size = new CustomTypes.WindowSize(height, width, displayHeight, displayWidth, CustomTypes.RemarkTemplateType.Insertion);
            return new CustomTypes.SkinInsertionStyle(id, size, alignment, backgroundImage, backgroundColor, animation, animationDuration, borderColor, borderThickness, backgroundStretch, backgroundPosition, isDocked);
        }

        /// <summary>
        /// Loads all remark designs from Skin Definition
        /// </summary>
        private void LoadRemarkDesigns()
        {
            // Remark designs load last, since their templates refer to window and insertion
            // styles, images, image, label and textbox styles, strings and icons.
            IEnumerable<XElement> remarkDesigns = this._xmlDoc.Elements("root").Elements("remarkDesigns").Elements("remarkDesign");
            foreach (XElement remarkDesign in remarkDesigns)
            {
                this.RemarkDesigns.Add(this.RetrieveRemarkDesign(remarkDesign));
            }
        }

        /// <summary>
        /// Removes the RemarkDesigns element and recreates it from <see cref="RemarkDesigns"/>
        /// </summary>
        private void StoreRemarkDesigns()
        {
            // Same rebuild scheme as StoreImages, applied to the remarkDesigns container.
            this._xmlDoc.Elements("root").Elements("remarkDesigns").Elements("remarkDesign").Select(i => i).Remove();
            IEnumerable<XElement> remarkDesignElements = this._xmlDoc.Elements("root").Elements("remarkDesigns").Select(i => i);

            foreach (CustomTypes.SkinRemarkDesign remarkDesign in this.RemarkDesigns)
            {
                remarkDesignElements.First().Add(this.CreateRemarkDesignNode(remarkDesign));
            }
        }

        /// <summary>
        /// Create the XML representation of the specified <see cref="CustomTypes.SkinRemarkDesign"/>
        /// </summary>
        /// <param name="remarkDesign"></param>
        /// <returns></returns>
        private XElement CreateRemarkDesignNode(CustomTypes.SkinRemarkDesign remarkDesign)
        {
            // Type and content type are written by enum member name, which Enum.TryParse reads
            // back when loading.
            XElement remarkDesignElement = XElement.Parse(String.Format("<remarkDesign type=\"{0}\" contentType=\"{1}\" />", remarkDesign.Type, remarkDesign.ContentType));

            // All three templates are written for every design, in fullscreen, insertion, silent
            // order.
            remarkDesignElement.Add(this.CreateFullscreenTemplateNode(remarkDesign));
            remarkDesignElement.Add(this.CreateInsertionTemplateNode(remarkDesign));
            remarkDesignElement.Add(this.CreateSilentTemplateNode(remarkDesign));

            return remarkDesignElement;
        }

        /// <summary>
        /// Create the XML representation of the specified <see cref="CustomTypes.SkinRemarkDesign.FullscreenTemplate"/>
        /// </summary>
        /// <param name="remarkDesign"></param>
        /// <returns></returns>
        private XElement CreateFullscreenTemplateNode(CustomTypes.SkinRemarkDesign remarkDesign)
        {
            // The style attribute holds the window style id that RetrieveFullscreenTemplate
            // resolves again.
            XElement fullscreenTemplateElement = XElement.Parse(@"<fullscreenTemplate style=""" + remarkDesign.FullscreenTemplate.WindowStyle.Id + @"""/>");

            foreach (Content.SkinElement skinElement in remarkDesign.FullscreenTemplate.Elements)
            {
                fullscreenTemplateElement.Add(this.CreateElementNode(skinElement));
            }

            return fullscreenTemplateElement;
        }

        /// <summary>
        /// Create the XML representation of the specified <see cref="CustomTypes.SkinRemarkDesign.InsertionTemplate"/>
        /// </summary>
        /// <param name="remarkDesign"></param>
        /// <returns></returns>
        private XElement CreateInsertionTemplateNode(CustomTypes.SkinRemarkDesign remarkDesign)
        {
            // The style attribute holds the insertion style id that RetrieveInsertionTemplate
            // resolves against InsertionStyles.
            XElement insertionTemplateElement = XElement.Parse(@"<insertionTemplate style=""" + remarkDesign.InsertionTemplate.InsertionStyle.Id + @"""/>");

            foreach (Content.SkinElement skinElement in remarkDesign.InsertionTemplate.Elements)
            {
                insertionTemplateElement.Add(this.CreateElementNode(skinElement));
            }

            return insertionTemplateElement;
        }

        /// <summary>
        /// Create the XML representation of the specified <see cref="CustomTypes.SkinRemarkDesign.SilentTemplate"/>
        /// </summary>
        /// <param name="remarkDesign"></param>
        /// <returns></returns>
        private XElement CreateSilentTemplateNode(CustomTypes.SkinRemarkDesign remarkDesign)
        {
            XElement silentTemplateElement = XElement.Parse(@"<silentTemplate/>");

            // The silent template stores only the tray icon's key in a value attribute.
            silentTemplateElement.Add(XElement.Parse(@"<trayIcon value=""" + remarkDesign.SilentTemplate.TrayIconElement.TrayIcon.Key + @""" />"));
            return silentTemplateElement;
        }

        /// <summary>
        /// Create the XML representation of the specified <see cref="Content.SkinElement"/>
        /// </summary>
        /// <param name="element"></param>
        /// <returns></returns>
        private XElement CreateElementNode(Content.SkinElement element)
        {
            // Each element becomes an image, label or textBox node with the same geometry
            // attributes; any other type throws.
            switch (element.Type)
            {
                case Content.SkinElement.ElementType.Image:
                    XElement imageElement = null;
                    Content.SkinElementImage skinImageElement = (Content.SkinElementImage)element;

                    // Value holds the image key and style the image style id; geometry numbers are
                    // written with ToString.
                    imageElement = XElement.Parse(@"<image name=""" + skinImageElement.Name + @""" style=""" + skinImageElement.Style.Id + @""" x=""" + skinImageElement.X.ToString() + @""" y=""" + skinImageElement.Y.ToString() + @""" width=""" + skinImageElement.Width.ToString() + @""" height=""" + skinImageElement.Height.ToString() + @""" value=""" + skinImageElement.ImageView.Key + @""" />");
                    // Move and resize values are written only when positive, so zero and negative
                    // values are left out.
                    if (skinImageElement.HorizontalResize > 0)
                    {
                        imageElement.SetAttributeValue("horizontalResize", skinImageElement.HorizontalResize);
                    }
                    if (skinImageElement.HorizontalMove > 0)
                    {
                        imageElement.SetAttributeValue("horizontalMove", skinImageElement.HorizontalMove);
                    }
                    if (skinImageElement.VerticalResize > 0)
                    {
                        imageElement.SetAttributeValue("verticalResize", skinImageElement.VerticalResize);
                    }
                    if (skinImageElement.VerticalMove > 0)
                    {
                        imageElement.SetAttributeValue("verticalMove", skinImageElement.VerticalMove);
                    }

                    return imageElement;
                case Content.SkinElement.ElementType.Label:
                    {
                        XElement labelElement = null;
                        Content.SkinElementLabel skinLabelElement = (Content.SkinElementLabel)element;
                        // valueKey stays empty when the label has no localized string attached.
                        string valueKey = string.Empty;
                        CustomTypes.LocalizedString valueString = skinLabelElement.Value;
                        if (valueString != null)
                        {
                            valueKey = valueString.Id;
                        }
                        // valueType is written by its enum name, and value holds either a static
                        // string id or a dynamic string id.
                        labelElement = XElement.Parse(@"<label name=""" + skinLabelElement.Name + @""" style=""" + skinLabelElement.Style.Id + @""" x=""" + skinLabelElement.X.ToString() + @""" y=""" + skinLabelElement.Y.ToString() + @""" width=""" + skinLabelElement.Width.ToString() + @""" height=""" + skinLabelElement.Height.ToString() + @""" valueType=""" + skinLabelElement.ValueType.ToString() + @""" value=""" + valueKey + @""" />");

                        if (skinLabelElement.HorizontalResize > 0)
                        {
                            labelElement.SetAttributeValue("horizontalResize", skinLabelElement.HorizontalResize);
                        }
                        if (skinLabelElement.HorizontalMove > 0)
                        {
                            labelElement.SetAttributeValue("horizontalMove", skinLabelElement.HorizontalMove);
                        }
                        if (skinLabelElement.VerticalResize > 0)
                        {
                            labelElement.SetAttributeValue("verticalResize", skinLabelElement.VerticalResize);
                        }
                        if (skinLabelElement.VerticalMove > 0)
                        {
                            labelElement.SetAttributeValue("verticalMove", skinLabelElement.VerticalMove);
                        }

                        return labelElement;
                    }
                case Content.SkinElement.ElementType.Textbox:
                    {
                        XElement textboxElement = null;
                        Content.SkinElementTextbox skinTextboxElement = (Content.SkinElementTextbox)element;
                        // Textbox nodes are built exactly like label nodes, under the element name
                        // textBox.
                        string valueKey = string.Empty;
                        CustomTypes.LocalizedString valueString = skinTextboxElement.Value;
                        if (valueString != null)
                        {
                            valueKey = valueString.Id;
                        }
                        // The element name textBox matches the name RetrieveSkinContentElement
                        // switches on.
                        textboxElement = XElement.Parse(@"<textBox name=""" + skinTextboxElement.Name + @""" style=""" + skinTextboxElement.Style.Id + @""" x=""" + skinTextboxElement.X.ToString() + @""" y=""" + skinTextboxElement.Y.ToString() + @""" width=""" + skinTextboxElement.Width.ToString() + @""" height=""" + skinTextboxElement.Height.ToString() + @""" valueType=""" + skinTextboxElement.ValueType.ToString() + @""" value=""" + valueKey + @""" />");

                        if (skinTextboxElement.HorizontalResize > 0)
                        {
                            textboxElement.SetAttributeValue("horizontalResize", skinTextboxElement.HorizontalResize);
                        }
                        if (skinTextboxElement.HorizontalMove > 0)
                        {
                            textboxElement.SetAttributeValue("horizontalMove", skinTextboxElement.HorizontalMove);
                        }
                        if (skinTextboxElement.VerticalResize > 0)
                        {
                            textboxElement.SetAttributeValue("verticalResize", skinTextboxElement.VerticalResize);
                        }
                        if (skinTextboxElement.VerticalMove > 0)
                        {
                            textboxElement.SetAttributeValue("verticalMove", skinTextboxElement.VerticalMove);
                        }

                        return textboxElement;
                    }
                default:
                    // Any element type without a case here stops the save with a skin data
                    // exception.
                    throw new Exceptions.SkinDataException("708F", string.Format("The specified element type \"{0}\" is not supported", element.Type));
            }
        }

        /// <summary>
        /// Returns the <see cref="CustomTypes.SkinRemarkDesign"/> from the specified remark design XML element
        /// </summary>
        /// <param name="remarkDesignElement"></param>
        /// <returns></returns>
        private CustomTypes.SkinRemarkDesign RetrieveRemarkDesign(XElement remarkDesignElement)
        {
            XAttribute attribute = GetAttribute(remarkDesignElement, "type", required: true, checkNullOrEmptyValue: true);

            // The type must name a RemarkDesignType member exactly.
            if (!Enum.TryParse<CustomTypes.RemarkDesignType>(attribute.Value, out CustomTypes.RemarkDesignType type))
            {
                throw new Exceptions.SkinDataException("9493", "The specified Remark Design Type \"" + attribute.Value + "\" is not valid");
            }

            // Content type is optional and defaults to Default, the design AddRemarkContent copies
            // from.
            CustomTypes.RemarkContentType contentType = CustomTypes.RemarkContentType.Default;
            attribute = GetAttribute(remarkDesignElement, "contentType", required: false, checkNullOrEmptyValue: true);
            if (attribute != null && !System.Enum.TryParse<CustomTypes.RemarkContentType>(attribute.Value, out contentType))
            {
                throw new Exceptions.SkinDataException("QWD1", "The specified Remark Content Type \"" + attribute.Value + "\" is not valid");
            }

            // The three template children are read in this order, each by its fixed element name.
            Skin.Content.SkinFullscreenTemplate fullscreenTemplate = this.RetrieveFullscreenTemplate(remarkDesignElement.Element("fullscreenTemplate"));
            Skin.Content.SkinInsertionTemplate insertionTemplate = this.RetrieveInsertionTemplate(remarkDesignElement.Element("insertionTemplate"));
            Skin.Content.SkinSilentTemplate silentTemplate = this.RetrieveSilentTemplate(remarkDesignElement.Element("silentTemplate"));

            return new CustomTypes.SkinRemarkDesign(type, fullscreenTemplate, insertionTemplate, silentTemplate, contentType);
        }

        /// <summary>
        /// Returns the <see cref="Skin.Content.SkinFullscreenTemplate"/> from the specified fullscreen template XML element
        /// </summary>
        /// <param name="fullscreenTemplateElement"></param>
        /// <returns></returns>
        private Skin.Content.SkinFullscreenTemplate RetrieveFullscreenTemplate(XElement fullscreenTemplateElement)
        {
            XAttribute attribute = GetAttribute(fullscreenTemplateElement, "style", required: true, checkNullOrEmptyValue: true);
            String styleId = attribute.Value;
            // The style id must name a loaded window style; otherwise a skin data exception quotes
            // the template element.
            if (this.WindowStyles.FirstOrDefault(w => w.Id.Equals(styleId)) == null)
            {
                throw new Exceptions.SkinDataException("A006", String.Format("{0}: The specified Window Style \"{1}\" does not exist", fullscreenTemplateElement, styleId));
            }

            Skin.Content.SkinFullscreenTemplate fullscreenTemplate = new Content.SkinFullscreenTemplate(this.WindowStyles.FirstOrDefault(w => w.Id.Equals(styleId)));

            // Children are read grouped by kind, all images, then labels, then textboxes, so they
            // are saved back in that grouped order whatever their order in the file.
            foreach (XElement imageElement in fullscreenTemplateElement.Elements("image"))
            {
                fullscreenTemplate.Elements.Add(this.RetrieveSkinContentElement(imageElement));
            }

            foreach (XElement labelElement in fullscreenTemplateElement.Elements("label"))
            {
                fullscreenTemplate.Elements.Add(this.RetrieveSkinContentElement(labelElement));
            }

            foreach (XElement textboxElement in fullscreenTemplateElement.Elements("textBox"))
            {
                fullscreenTemplate.Elements.Add(this.RetrieveSkinContentElement(textboxElement));
            }

            return fullscreenTemplate;
        }

        /// <summary>
        /// Returns the <see cref="Skin.Content.SkinInsertionTemplate"/> from the specified insertion template XML element
        /// </summary>
        /// <param name="insertionTemplateElement"></param>
        /// <returns></returns>
        private Skin.Content.SkinInsertionTemplate RetrieveInsertionTemplate(XElement insertionTemplateElement)
        {
            XAttribute attribute = GetAttribute(insertionTemplateElement, "style", required: true, checkNullOrEmptyValue: true);
            String styleId = attribute.Value;
            if (String.IsNullOrWhiteSpace(styleId))
            {
                ThrowMissingOrInvalidAttributeValueException(insertionTemplateElement.ToString(), "style");
            }

            // The style id is matched against the loaded insertion styles; no match throws.
            CustomTypes.SkinInsertionStyle insertionStyle = this.InsertionStyles.FirstOrDefault(i => i.Id.Equals(styleId));
            if (insertionStyle == null)
            {
                throw new Exceptions.SkinDataException("0C22", "The specified Window Style \"" + styleId + "\" does not exist");
            }

            Skin.Content.SkinInsertionTemplate insertionTemplate = new Content.SkinInsertionTemplate(insertionStyle);

            foreach (XElement imageElement in insertionTemplateElement.Elements("image"))
            {
                insertionTemplate.Elements.Add(this.RetrieveSkinContentElement(imageElement));
            }

            foreach (XElement labelElement in insertionTemplateElement.Elements("label"))
            {
                insertionTemplate.Elements.Add(this.RetrieveSkinContentElement(labelElement));
            }

            foreach (XElement textboxElement in insertionTemplateElement.Elements("textBox"))
            {
                insertionTemplate.Elements.Add(this.RetrieveSkinContentElement(textboxElement));
            }

            return insertionTemplate;
        }

        /// <summary>
        /// Returns the <see cref="Skin.Content.SkinSilentTemplate"/> from the specified silent template XML element
        /// </summary>
        /// <param name="silentTemplateElement"></param>
        /// <returns></returns>
        private Skin.Content.SkinSilentTemplate RetrieveSilentTemplate(XElement silentTemplateElement)
        {
            // The id comes from the value attribute of the trayIcon child. A missing trayIcon
            // child gives a null id, which fails the check below.
            String iconId = silentTemplateElement.Element("trayIcon")?.Attributes("value").First().Value;
            CustomTypes.ImageViewModel trayIcon = this.Icons.FirstOrDefault(i => i.Key.Equals(iconId));
            // A blank id or a key not among the loaded icons throws, so every design has a tray
            // icon.
            if (String.IsNullOrEmpty(iconId) || trayIcon == null)
            {
                throw new Exceptions.SkinDataException("683F", "The specified Icon \"" + (iconId ?? String.Empty) + "\" does not exist");
            }

            return new Content.SkinSilentTemplate(trayIcon);
        }

        /// <summary>
        /// Returns the <see cref="Skin.Content.SkinElement"/> from the specified skin content XML element
        /// </summary>
        /// <param name="skinContentElement"></param>
        /// <returns></returns>
        private Skin.Content.SkinElement RetrieveSkinContentElement(XElement skinContentElement)
        {
            XAttribute attribute = null;
            String name;
            Int32 x = 0;
            Int32 y = 0;
            Int32 width = 0;
            Int32 height = 0;
            Int32 horizontalMove = 0;
            Int32 verticalMove = 0;
            Int32 horizontalResize = 0;
            Int32 verticalResize = 0;

            // Move and resize attributes are optional integers that default to 0.
            attribute = GetAttribute(skinContentElement, "horizontalMove", required: false, checkNullOrEmptyValue: true);
            if (attribute != null && !Int32.TryParse(attribute.Value, out horizontalMove))
            {
                ThrowMissingOrInvalidAttributeValueException(skinContentElement.ToString(), "horizontalMove");
            }

            attribute = GetAttribute(skinContentElement, "verticalMove", required: false, checkNullOrEmptyValue: true);
            if (attribute != null && !Int32.TryParse(attribute.Value, out verticalMove))
            {
                ThrowMissingOrInvalidAttributeValueException(skinContentElement.ToString(), "verticalMove");
            }

            attribute = GetAttribute(skinContentElement, "horizontalResize", required: false, checkNullOrEmptyValue: true);
            if (attribute != null && !Int32.TryParse(attribute.Value, out horizontalResize))
            {
                ThrowMissingOrInvalidAttributeValueException(skinContentElement.ToString(), "horizontalResize");
            }

            attribute = GetAttribute(skinContentElement, "verticalResize", required: false, checkNullOrEmptyValue: true);
            if (attribute != null && !Int32.TryParse(attribute.Value, out verticalResize))
            {
                ThrowMissingOrInvalidAttributeValueException(skinContentElement.ToString(), "verticalResize");
            }

            // Name and the four geometry values are required; the geometry values must be integers
            // but have no range check.
            attribute = GetAttribute(skinContentElement, "name", required: true, checkNullOrEmptyValue: true);
            name = attribute.Value;

            attribute = GetAttribute(skinContentElement, "x", required: true, checkNullOrEmptyValue: true);
            if (!Int32.TryParse(attribute.Value, out x))
            {
                ThrowMissingOrInvalidAttributeValueException(skinContentElement.ToString(), "x");
            }

            attribute = GetAttribute(skinContentElement, "y", required: true, checkNullOrEmptyValue: true);
            if (!Int32.TryParse(attribute.Value, out y))
            {
                ThrowMissingOrInvalidAttributeValueException(skinContentElement.ToString(), "y");
            }

            attribute = GetAttribute(skinContentElement, "width", required: true, checkNullOrEmptyValue: true);
            if (!Int32.TryParse(attribute.Value, out width))
            {
                ThrowMissingOrInvalidAttributeValueException(skinContentElement.ToString(), "width");
            }

            attribute = GetAttribute(skinContentElement, "height", required: true, checkNullOrEmptyValue: true);
            if (!Int32.TryParse(attribute.Value, out height))
            {
                ThrowMissingOrInvalidAttributeValueException(skinContentElement.ToString(), "height");
            }

            // The element kind comes from the XML element's local name.
            switch (skinContentElement.Name.LocalName)
            {

                case "image":
                    {
                        attribute = GetAttribute(skinContentElement, "value", required: true, checkNullOrEmptyValue: true);
                        // The value must be the key of a loaded image; otherwise a skin data
                        // exception names the image.
                        if (!this.Images.Contains(this.Images.FirstOrDefault(i => i.Key.Equals(attribute.Value))))
                        {
                            throw new Exceptions.SkinDataException("C067", "The specified Image \"" + attribute.Value + "\" does not exist");
                        }

                        CustomTypes.ImageViewModel imageView = this.Images.FirstOrDefault(i => i.Key.Equals(attribute.Value));

                        // Images always get the image style with id defaultImageStyle, or null if
                        // no such style was loaded.
                        return new Content.SkinElementImage(name, x, y, width, height, imageView, this.ImageStyles.FirstOrDefault(style => style.Id.Equals("defaultImageStyle")), horizontalMove, verticalMove, horizontalResize, verticalResize);
                    }
                case "label":
                    {
                        CustomTypes.TextValue.TextValueType valueType = CustomTypes.TextValue.TextValueType.Static;
                        CustomTypes.LocalizedString value = null;
                        CustomTypes.SkinLabelStyle labelStyle = null;

                        attribute = GetAttribute(skinContentElement, "valueType", required: true, checkNullOrEmptyValue: true);

                        if (!Enum.TryParse<CustomTypes.TextValue.TextValueType>(attribute.Value, out valueType))
                        {
                            ThrowMissingOrInvalidAttributeValueException(skinContentElement.ToString(), "valueType");
                        }

                        attribute = GetAttribute(skinContentElement, "value", required: true, checkNullOrEmptyValue: true);
                        // Static values are looked up in Strings, Dynamic ones in DynamicStrings,
                        // where First throws for an unknown id.
                        switch (valueType)
                        {
                            case CustomTypes.TextValue.TextValueType.Static:
                                if (!this.Strings.ContainsKey(attribute.Value))
                                {
                                    throw new Exceptions.SkinDataException("A79A", "The specified Static String \"" + attribute.Value + "\" does not exist");
                                }
                                value = this.Strings[attribute.Value];
                                break;
                            case CustomTypes.TextValue.TextValueType.Dynamic:
                                value = this.DynamicStrings.First(i => i.Id.Equals(attribute.Value));
                                break;
                        }

                        attribute = GetAttribute(skinContentElement, "style", required: true, checkNullOrEmptyValue: true);
                        labelStyle = this.LabelStyles.FirstOrDefault(i => i.Id.Equals(attribute.Value));
                        if (labelStyle == null)
                        {
                            throw new Exceptions.SkinDataException("1D82", "The specified Label Style \"" + attribute.Value + "\" does not exist");
                        }

                        return new Content.SkinElementLabel(name, x, y, width, height, valueType, value, labelStyle, horizontalMove, verticalMove, horizontalResize, verticalResize);
                    }
                case "textBox":
                    {
                        CustomTypes.TextValue.TextValueType valueType = CustomTypes.TextValue.TextValueType.Static;
                        CustomTypes.LocalizedString value = null;
                        CustomTypes.SkinTextboxStyle textBoxStyle = null;

                        attribute = GetAttribute(skinContentElement, "valueType", required: true, checkNullOrEmptyValue: true);
                        if (!Enum.TryParse<CustomTypes.TextValue.TextValueType>(attribute.Value, out valueType))
                        {
                            ThrowMissingOrInvalidAttributeValueException(skinContentElement.ToString(), "valueType");
                        }

                        attribute = GetAttribute(skinContentElement, "value", required: true, checkNullOrEmptyValue: true);
                        switch (valueType)
                        {
                            case CustomTypes.TextValue.TextValueType.Static:
                                if (!this.Strings.ContainsKey(attribute.Value))
                                {
                                    throw new Exceptions.SkinDataException("08ED", "The specified Static String \"" + attribute.Value + "\" does not exist");
                                }
                                value = this.Strings[attribute.Value];
                                break;
                            case CustomTypes.TextValue.TextValueType.Dynamic:
                                value = this.DynamicStrings.First(i => i.Id.Equals(attribute.Value));
                                break;
                        }

                        attribute = GetAttribute(skinContentElement, "style", required: true, checkNullOrEmptyValue: true);
                        // The textbox style is resolved by id among the loaded textbox styles; no
                        // match throws.
                        textBoxStyle = this.TextBoxStyles.FirstOrDefault(i => i.Id.Equals(attribute.Value));
                        if (textBoxStyle == null)
                        {
                            throw new Exceptions.SkinDataException("38AC", "The specified Textbox Style \"" + attribute.Value + "\" does not exist");
                        }

                        return new Content.SkinElementTextbox(name, x, y, width, height, valueType, value, textBoxStyle, horizontalMove, verticalMove, horizontalResize, verticalResize);
                    }
                default:
                    throw new Exceptions.SkinDataException("6A71", string.Format("The specified Template Element \"{0}\" is not supported", skinContentElement.Name));
            }
        }

        /// <summary>
        /// Deletes the local default skin
        /// </summary>
        public void DeleteLocalDefaultSkin()
        {
            // Can be called more than once: the path is cleared after the first call, so later
            // calls do nothing.
            if (!String.IsNullOrEmpty(this._localDefaultSkinFilePath))
            {
                System.IO.FileInfo fileInfo = new System.IO.FileInfo(this._localDefaultSkinFilePath);
                if (fileInfo.Exists)
                {
                    fileInfo.Delete();
                }
            }
            this._localDefaultSkinFilePath = String.Empty;
        }


        /// <summary>
        /// Returns the <see cref="XAttribute"/> from the specified XElement
        /// </summary>
        /// <param name="element"></param>
        /// <param name="attributeName"></param>
        /// <param name="isRequired"></param>
        /// <param name="checkNullOrEmptyValue"></param>
        /// <returns></returns>
        private static XAttribute GetAttribute(XElement element, String attributeName, bool required, Boolean checkNullOrEmptyValue)
        {
            // Returns null only for a missing optional attribute. A present but blank value throws
            // when checkNullOrEmptyValue is set, so an optional width with only spaces still
            // fails.
            XAttribute attribute = element.Attribute(attributeName);
            if (attribute == null)
            {
                if (required)
                {
                    // The throw helpers always throw, so a missing required attribute never
                    // reaches the value check below.
                    ThrowMissingAttributeException(element.ToString(), attributeName);
                }
                else
                {
                    return null;
                }
            }

            if (checkNullOrEmptyValue && String.IsNullOrWhiteSpace(attribute.Value))
            {
                ThrowMissingOrInvalidAttributeValueException(element.ToString(), attributeName);
            }

            return attribute;
        }

        /// <summary>
        /// Throws a <see cref="Skin.Exceptions.SkinDataException"/> for a missing or invalid XML element
        /// </summary>
        /// <param name="currentElement"></param>
        /// <param name="elementName"></param>
        private static void ThrowMissingOrInvalidElementException(String currentElement, String elementName)
        {
            // Never returns; callers rely on that in place of a return statement after the call.
            throw new Skin.Exceptions.SkinDataException("D0EE", currentElement + ": Missing or invalid element \"" + elementName + "\"");
        }

        /// <summary>
        /// Throws a <see cref="Skin.Exceptions.SkinDataException"/> for a missing XML attribute
        /// </summary>
        /// <param name="currentElement"></param>
        /// <param name="attributeName"></param>
        private static void ThrowMissingAttributeException(String currentElement, String attributeName)
        {
            // The message embeds the whole element's XML, so the failing entry can be found in the
            // definition.
            throw new Skin.Exceptions.SkinDataException("B103", currentElement + ": Missing or invalid attriute \"" + attributeName + "\"");
        }

        /// <summary>
        /// Throws a <see cref="Skin.Exceptions.SkinDataException"/> for a missing or invalid XML attribute value
        /// </summary>
        /// <param name="currentElement"></param>
        /// <param name="attributeName"></param>
        private static void ThrowMissingOrInvalidAttributeValueException(String currentElement, String attributeName)
        {
            // Used for values that are present but blank or not valid, e.g. a non-numeric size.
            throw new Skin.Exceptions.SkinDataException("4BC8", currentElement + ": Missing or invalid attribute \"" + attributeName + "\"");
        }

        /// <summary>
        /// Copies the given source stream to the destination stream
        /// </summary>
        /// <param name="sourceStream"></param>
        /// <param name="targetStream"></param>
        private static void CopyStream(System.IO.Stream sourceStream, System.IO.Stream targetStream)
        {
            // Copies from each stream's current position in chunks of up to 4096 bytes until Read
            // returns 0. Neither stream is flushed or closed here.
            byte[] buffer = new byte[4096 + 1];
            Int32 readCount = 0;

            readCount = sourceStream.Read(buffer, 0, 4096);
            while (readCount > 0)
            {
                targetStream.Write(buffer, 0, readCount);

                readCount = sourceStream.Read(buffer, 0, 4096);
            }
        }

        #region IDisposable Support

        protected virtual void Dispose(bool disposing)
        {
            if (!this._disposedValue)
            {
                // Cleanup runs only from the public Dispose path, not from a finalizer.
                if (disposing)
                {
                    // Verwalteten Zustand entsorgen (verwaltete Objekte).
                    this.Images.Clear();
                    // Clearing the collections removes the view models that point into the working
                    // folder, which is deleted below.
                    this.Icons.Clear();

                    // Releases the exclusive lock taken in LoadSkinDefinition, so the working
                    // folder can be deleted.
                    if (this._skinDefinitionFileStream != null)
                    {
                        this._skinDefinitionFileStream.Close();
                        this._skinDefinitionFileStream.Dispose();
                    }

                    // The default skin copy lives outside the working folder, so it is deleted
                    // separately.
                    this.DeleteLocalDefaultSkin();
                    System.IO.DirectoryInfo dirInfo = new System.IO.DirectoryInfo(this.LocalWorkingFolderPath);
                    if (dirInfo.Exists)
                    {
                        // Errors while deleting, such as a file still open elsewhere, are caught
                        // so disposing does not throw.
                        try
                        {
                            dirInfo.Delete(true); // recursive option added because the local default skin is stored in a sub folder
                            // The shared parent folder is removed only when nothing is left in it;
                            // for example, another open skin's working folder keeps it.
                            if (dirInfo.Parent.GetDirectories().Length == 0 && dirInfo.Parent.GetFiles().Length == 0)
                            {
                                dirInfo.Parent.Delete();
                            }
                        }
                        catch (Exception)
                        {
                        }
                    }

                    this._disposedValue = true;
                }
            }
        }

        /// <summary>
        /// Runs the cleanup with disposing set to true and asks the runtime to skip finalization.
        /// </summary>
        public void Dispose()
        {
            this.Dispose(true);
            GC.SuppressFinalize(this);
        }
        #endregion
    }
}
