using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Runtime.Serialization;
using PRIRADEX.aws.SkinDesigner.CustomTypes;
using PRIRADEX.aws.SkinDesigner.Properties;
using PRIRADEX.aws.SkinDesigner.Skin.Content;
using PRIRADEX.aws.SkinDesigner.ViewModels;
using PRIRADEX.aws.SkinDesigner.ViewModels.ResourceEditorViewModels.GeneralSettings;
using PRIRADEX.aws.SkinDesigner.ViewModels.SkinEditorViewModels;
using PRIRADEX.aws.SkinDesigner.ViewModels.SkinEditorViewModels.SkinElementViewModels;
using Xunit;

namespace PRIRADEX.aws.SkinDesigner.Tests
{
    /// <summary>
    /// The editor's Center command and the tab headers, as the skin editor page builds them.
    /// </summary>
    public class EditorCommandTests
    {
        private sealed class Element : SkinElementViewModel
        {
            public Element() : base(new SkinElement("element", 10, 20, 100, 30))
            {
            }
        }

        [Fact]
        public void Center_CanExecuteOnlyWithASelection()
        {
            // The editor view model needs WPF to be built; an uninitialized one with its items stands in.
            var editor = (SkinEditorViewModel)FormatterServices.GetUninitializedObject(typeof(SkinEditorViewModel));
            var element = new Element();
            editor.Items = new ObservableCollection<SkinElementViewModel> { element };

            Assert.False(editor.CenterSelectedSkinElementsCommand.CanExecute(null));
            element.IsSelected = true;
            Assert.True(editor.CenterSelectedSkinElementsCommand.CanExecute(null));
        }

        [Fact]
        public void TabHeader_ShowsTheTextOfItsResourceKey()
        {
            var editor = new WindowStyleEditorViewModel("WindowStyleEditorFullscreen",
                new WindowSize(600, 800, 0, 0, RemarkTemplateType.Fullscreen),
                new Dictionary<SkinTemplate, SkinEditorViewModel>(), RemarkTemplateType.Fullscreen, new MainWindowViewModel());

            Assert.Equal(Resources.WindowStyleEditorFullscreen, editor.Header);
        }
    }
}
