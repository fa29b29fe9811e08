/*
 * Checks the admin project's XAML and its code-behind, with WPF not running, by parsing each XAML
 * file outside any "Controls" path. Each view is paired with its code-behind through its partial
 * class name. Reflection on the view models' assembly then finds the type of that code-behind's
 * ViewModel property. Each problem is gathered as a message, and the test fails once with the
 * whole list.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Runtime.CompilerServices;
using System.Text.RegularExpressions;
using System.Xml.Linq;
using PRIRADEX.helpMe.Admin.ViewModels;
using Xunit;

namespace PRIRADEX.helpMe.Admin.Tests
{
    /// <summary>
    /// The views' and dialogs' XAML, read as WPF would join it (WPF does not run here): every input reaches its
    /// view model, every binding path names a view model property, and MainWindow hands each page the further view
    /// models it reads.
    /// </summary>
    public class ViewBindingTests
    {
        /// <summary>
        /// An input counts as bound when any of these attributes starts with "{Binding".
        /// </summary>
        private static readonly string[] InputProperties = { "Text", "IsChecked", "SelectedItem", "SelectedValue", "Password" };
        /// <summary>
        /// These are local element names. Only named instances outside a DataTemplate are checked.
        /// </summary>
        private static readonly string[] InputControls = { "TextBox", "CheckBox", "ComboBox", "SecurePasswordBox", "TextboxWithVariableAdd", "MultilineTextboxWithVariableAdd" };
        private static readonly XNamespace Xaml = "http://schemas.microsoft.com/winfx/2006/xaml";

        [Fact]
        public void InputsAndPagesAreJoinedToTheirViewModels()
        {
            var source = SourceFolder();
            // Keys are bare file names, so two code-behind files with the same name in different
            // folders make ToDictionary throw.
            var codeBehind = Directory.GetFiles(source, "*.xaml.cs", SearchOption.AllDirectories)
                .ToDictionary(f => Path.GetFileName(f).Replace(".xaml.cs", ""), File.ReadAllText);
            var faults = new List<string>();

            foreach (var file in Directory.GetFiles(source, "*.xaml", SearchOption.AllDirectories).Where(f => !f.Contains("Controls")))
            {
                var document = XDocument.Load(file);
                // An x:Class such as "A.B.LoginView" yields "LoginView". A root without x:Class is
                // skipped.
                var className = ((string)document.Root.Attribute(Xaml + "Class"))?.Split('.').Last();
                if (className == null) continue;
                // The \b keeps "LoginView" from matching "partial class LoginViewModel". With no
                // match, code is "", so every named unbound input is reported and no binding paths
                // are checked.
                var code = codeBehind.Where(c => Regex.IsMatch(c.Value, @"partial class " + className + @"\b")).Select(c => c.Value).FirstOrDefault() ?? "";
                var viewModel = ViewModelType(code);

                foreach (var element in document.Root.Descendants())
                {
                    var name = (string)element.Attribute(Xaml + "Name");
                    // An input is joined by a binding, or by the code-behind that reads it.
                    if (InputControls.Contains(element.Name.LocalName) && name != null && !element.Ancestors().Any(a => a.Name.LocalName == "DataTemplate")
                        && !InputProperties.Any(p => ((string)element.Attribute(p))?.StartsWith("{Binding") == true)
                        && !Regex.IsMatch(code, @"\b" + name + @"\.(Text|IsChecked|SelectedItem|SelectedValue|Password|passwordBox)\b"))
                        faults.Add($"{className}.{name} is not bound");

                    foreach (var attribute in element.Attributes())
                    {
                        // "{Binding ViewModel.User.Name, ElementName=root}" yields "User.Name".
                        // Other bindings give "" and are skipped.
                        var path = Regex.Match(attribute.Value, @"^\{Binding (?:Path=)?ViewModel\.([\w.]+)[^}]*ElementName=root").Groups[1].Value;
                        if (path != "" && viewModel != null && !Resolves(viewModel, path))
                            faults.Add($"{className}: {attribute.Name.LocalName} binds ViewModel.{path}, which {viewModel.Name} lacks");
                    }

                    // A page that reads further view models, beyond declaring them, gets each of them from its host.
                    if (element.Attribute("ViewModel") != null && codeBehind.TryGetValue(element.Name.LocalName, out var pageCode))
                        foreach (var property in Regex.Matches(pageCode, @"public \w+ (\w+ViewModel)\s*$", RegexOptions.Multiline).Cast<Match>().Select(m => m.Groups[1].Value))
                            if (Regex.IsMatch(pageCode, @"(?<![(""])\b" + property + @"\b(?=\s*(\?\.|[.,);]))") && !Regex.IsMatch(pageCode, @"\b" + property + " = ") && element.Attribute(property) == null)
                                faults.Add($"{className} does not hand {property} to {element.Name.LocalName}");
                }
            }

            // Asserting once lets a single run report every fault.
            Assert.True(faults.Count == 0, string.Join("\n", faults));
        }

        private static Type ViewModelType(string code)
        {
            // "public LoginViewModel ViewModel { get; }" yields LoginViewModel, looked up in the
            // namespace of ViewModel. An unknown name returns null, which turns off path checks
            // for that view.
            var typeName = Regex.Match(code, @"public (\w+) ViewModel\s*(\{|$)", RegexOptions.Multiline).Groups[1].Value;
            return typeName == "" ? null : typeof(ViewModel).Assembly.GetType(typeof(ViewModel).Namespace + "." + typeName);
        }

        private static bool Resolves(Type type, string path)
        {
            // Each segment must be a property of the previous segment's type. For "User.Name",
            // User must be on the view model and Name on User's type.
            foreach (var part in path.Split('.'))
            {
                var property = type.GetProperty(part);
                if (property == null) return false;
                type = property.PropertyType;
            }
            return true;
        }

        /// <summary>
        /// CallerFilePath is this file's compile-time path, so the source tree must sit two folders
        /// up from it.
        /// </summary>
        private static string SourceFolder([CallerFilePath] string testFile = "") =>
            Path.GetFullPath(Path.Combine(Path.GetDirectoryName(testFile), "..", "..", "007_PRIRADEXhelpMeAdmin", "src"));
    }
}
