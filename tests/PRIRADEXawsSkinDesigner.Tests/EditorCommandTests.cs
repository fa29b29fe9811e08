/*
 * Tests the skin editor's view models: a validation event handler, window height checks against
 * element positions, the property panel's rounding and the Center command's CanExecute. Tab
 * headers are checked too. Editors are made with FormatterServices.GetUninitializedObject, which
 * runs no constructor, and only their Items are set. So anything these tests reach on an editor
 * must work from Items alone. The local Element class gives a concrete SkinElementViewModel whose
 * position and size the tests choose.
 */
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Runtime.Serialization;
using System.Threading;
using PRIRADEX.aws.SkinDesigner.CustomClasses;
using PRIRADEX.aws.SkinDesigner.CustomTypes;
using PRIRADEX.aws.SkinDesigner.Properties;
using PRIRADEX.aws.SkinDesigner.Skin.Content;
using PRIRADEX.aws.SkinDesigner.ViewModels;
using PRIRADEX.aws.SkinDesigner.ViewModels.ResourceEditorViewModels.GeneralSettings;
using PRIRADEX.aws.SkinDesigner.ViewModels.SkinEditorViewModels;
using PRIRADEX.aws.SkinDesigner.ViewModels.SkinEditorViewModels.PropertyViewModels;
using PRIRADEX.aws.SkinDesigner.ViewModels.SkinEditorViewModels.SkinElementViewModels;
using Xunit;

namespace PRIRADEX.aws.SkinDesigner.Tests
{
    /// <summary>
    /// The editor's Center command, the tab headers, the window size and element position checks, as the skin
    /// editor page builds them.
    /// </summary>
    public class EditorCommandTests
    {
        /// <summary>
        /// Concrete element view model over a SkinElement named "element". The defaults place it at
        /// (10, 20) with a size of 100 by 30.
        /// </summary>
        private sealed class Element : SkinElementViewModel
        {
            public Element(int x = 10, int y = 20, int width = 100, int height = 30) : base(new SkinElement("element", x, y, width, height))
            {
            }
        }

        /// <summary>
        /// Every property check fails: GetErrorMessage ignores the property name and always returns
        /// "bad". So Check always records an error for "Name" and raises ErrorsChanged.
        /// </summary>
        private sealed class Validated : PropertyChangedNotifyBase
        {
            public void Check() => Validate("Name");
            protected override ErrorInfo GetErrorMessage(string propName) => new ErrorInfo("bad");
        }

        [Fact]
        public void ErrorsChangedHandler_ReadingHasErrors_DoesNotHang()
        {
            // The handler reads HasErrors from inside ErrorsChanged. The event and the 5000 ms
            // timeout turn a hang into a failed assertion rather than a stalled run.
            var model = new Validated();
            bool? seen = null;
            var done = new ManualResetEventSlim();
            model.ErrorsChanged += (s, e) => { seen = model.HasErrors; done.Set(); };

            model.Check();

            // Wait returns false if the event never fired within 5 seconds. seen starts as null,
            // so Assert.True(seen) also fails when the handler never ran.
            Assert.True(done.Wait(5000));
            Assert.True(seen);
        }

        [Fact]
        public void WindowHeight_ShrinkThatPushesAPartlyMovedElementPastTheBottom_IsInvalid()
        {
            // Insertion window 400 high; the element's bottom is at 350 and it moves by half the change in height.
            var editor = (SkinEditorViewModel)FormatterServices.GetUninitializedObject(typeof(SkinEditorViewModel));
            // The element starts at Y 100 and is 250 high. VerticalMove 50 makes it follow half of
            // a height change.
            editor.Items = new ObservableCollection<SkinElementViewModel> { new Element(0, 100, 100, 250) { VerticalMove = 50 } };
            // The element is found through the editor registered under the General/Insertion
            // template. The WindowSize given here is the size that the Height changes are measured
            // from.
            var windowStyle = new WindowStyleEditorViewModel("WindowStyleEditorInsertion",
                new WindowSize(400, 800, 0, 0, RemarkTemplateType.Insertion),
                new Dictionary<SkinTemplate, SkinEditorViewModel> { { new SkinTemplate(RemarkDesignType.General, RemarkTemplateType.Insertion), editor } },
                RemarkTemplateType.Insertion, new MainWindowViewModel());

            // Height is set as text, as a text box would set it. At 300 the window shrinks by 100
            // and the element rises 50, so its bottom lands at 300, on the edge, and no error
            // results. At 200 it shrinks by 200 and the element rises 100, so its bottom at 250
            // lies past 200.
            windowStyle.Height = "300";
            Assert.False(windowStyle.HasPropertyErrors(nameof(windowStyle.Height)));
            windowStyle.Height = "200";
            Assert.True(windowStyle.HasPropertyErrors(nameof(windowStyle.Height)));
        }

        [Fact]
        public void RefreshedPanel_ShowsAFractionalPositionRoundedAndValid()
        {
            // The panel gets no first argument and a one-element list, so the default element at
            // (10, 20) is the one shown.
            var element = new Element();
            var properties = new PropertiesViewModelBase(null, element, new ObservableCollection<SkinElementViewModel> { element },
                RemarkTemplateType.Insertion, new WindowSize(400, 800, 0, 0, RemarkTemplateType.Insertion));

            element.X = 50.4;
            element.Y = 60.6;
            // The panel does not follow the element until RefreshViewModel copies its values in.
            // The copied values are rounded to whole numbers: 50.4 becomes "50" and 60.6 becomes
            // "61".
            properties.RefreshViewModel();

            Assert.Equal("50", properties.X);
            Assert.Equal("61", properties.Y);
            // The rounded text must also pass the panel's own validation of X and Y.
            Assert.False(properties.HasPropertyErrors(nameof(properties.X)) || properties.HasPropertyErrors(nameof(properties.Y)));
        }

        [Fact]
        public void Center_CanExecuteOnlyWithASelection()
        {
            // The editor view model needs WPF to be built; an uninitialized one with its items stands in.
            var editor = (SkinEditorViewModel)FormatterServices.GetUninitializedObject(typeof(SkinEditorViewModel));
            var element = new Element();
            editor.Items = new ObservableCollection<SkinElementViewModel> { element };

            // No element is selected yet, so Center cannot run. No refresh is called between the
            // two checks, so the second result comes straight from IsSelected on the item.
            Assert.False(editor.CenterSelectedSkinElementsCommand.CanExecute(null));
            element.IsSelected = true;
            Assert.True(editor.CenterSelectedSkinElementsCommand.CanExecute(null));
        }

        [Fact]
        public void TabHeader_ShowsTheTextOfItsResourceKey()
        {
            // An empty template dictionary is enough here, because the header depends only on the
            // resource key given as the first argument.
            var editor = new WindowStyleEditorViewModel("WindowStyleEditorFullscreen",
                new WindowSize(600, 800, 0, 0, RemarkTemplateType.Fullscreen),
                new Dictionary<SkinTemplate, SkinEditorViewModel>(), RemarkTemplateType.Fullscreen, new MainWindowViewModel());

            Assert.Equal(Resources.WindowStyleEditorFullscreen, editor.Header);
        }
    }
}
