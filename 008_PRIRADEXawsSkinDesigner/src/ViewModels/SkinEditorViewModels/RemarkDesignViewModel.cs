/*
 * Pairs the fullscreen and insertion editors of one remark design and content type, both built
 * through the page view model in the constructor. It listens to both editors' property-changed
 * events to keep one combined HasChanges flag. Enable and Disable switch both editors together and
 * then mark both as unsaved. Dispose detaches the handlers before it disposes the editors.
 */
#region Using Directives

using System;
using System.ComponentModel;
using PRIRADEX.aws.SkinDesigner.CustomClasses;
using PRIRADEX.aws.SkinDesigner.CustomTypes;
using PRIRADEX.aws.SkinDesigner.ViewModels.PageViewModels;

#endregion

namespace PRIRADEX.aws.SkinDesigner.ViewModels.SkinEditorViewModels
{
	public class RemarkDesignViewModel : PropertyChangedBase, IDisposable
	{
		private bool _hasChanges;
		private SkinEditorViewModel _fullscreen;
		private SkinEditorViewModel _insertion;

		public bool HasChanges
		{
			get => _hasChanges;
			// Only OnSkinEditorViewModelChanged writes this, and the change event fires only when
			// the value actually flips.
			private set => FirePropertyChangedIfChanged(value != _hasChanges, () => _hasChanges = value);
		}
		public SkinEditorViewModel Fullscreen
		{
			get => _fullscreen;
			set => FirePropertyChangedIfChanged(!ReferenceEquals(value, _fullscreen), () => _fullscreen = value);
		}

		public SkinEditorViewModel Insertion
		{
			get => _insertion;
			set => FirePropertyChangedIfChanged(!ReferenceEquals(value, _insertion), () => _insertion = value);
		}

		public RemarkDesignViewModel(SkinEditorPageViewModel skinEditorPageViewModel, RemarkDesignType remarkDesignType, RemarkContentType contentType)
		{
			// The two editors share the design type and content type and differ only in their
			// template type.
			Fullscreen = skinEditorPageViewModel.CreateSkinEditorViewModel(new SkinTemplate(remarkDesignType, RemarkTemplateType.Fullscreen, contentType));
			Insertion = skinEditorPageViewModel.CreateSkinEditorViewModel(new SkinTemplate(remarkDesignType, RemarkTemplateType.Insertion, contentType));
			// The handlers are attached only after both properties are assigned, because the
			// handler reads both editors.
			Fullscreen.PropertyChanged += OnSkinEditorViewModelChanged;
			Insertion.PropertyChanged += OnSkinEditorViewModelChanged;
		}

		public void Enable()
		{
			Fullscreen.Disabled = false;
			Insertion.Disabled = false;
			SetRemarkDesignHasChanges();
		}

		public void Disable()
		{
			Fullscreen.Disabled = true;
			Insertion.Disabled = true;
			SetRemarkDesignHasChanges();
		}

		public SkinEditorViewModel GetSkinEditorViewModel(RemarkTemplateType remarkTemplateType)
		{
			// Any value other than Fullscreen or Insertion throws ArgumentOutOfRangeException.
			return remarkTemplateType switch
			{
				RemarkTemplateType.Fullscreen => Fullscreen,
				RemarkTemplateType.Insertion => Insertion,
				_ => throw new ArgumentOutOfRangeException(nameof(remarkTemplateType), remarkTemplateType, null)
			};
		}

		public void Dispose()
		{
			Fullscreen.PropertyChanged -= OnSkinEditorViewModelChanged;
			Insertion.PropertyChanged -= OnSkinEditorViewModelChanged;
			Fullscreen.Dispose();
			Insertion.Dispose();
		}

		/// <summary>
		/// Because Enable and Disable both call this, switching a design on or off counts as an
		/// unsaved edit in both editors.
		/// </summary>
		private void SetRemarkDesignHasChanges()
		{
			Fullscreen.SetUnsavedChanges();
			Insertion.SetUnsavedChanges();
		}

		private void OnSkinEditorViewModelChanged(object sender, PropertyChangedEventArgs e)
		{
			// nameof(HasChanges) gives "HasChanges", which matches the editors' own property name,
			// so every other editor property change is ignored here.
			if (e.PropertyName == nameof(HasChanges))
			{
				// Reports changes while either editor still has unsaved changes.
				HasChanges = Fullscreen.HasChanges || Insertion.HasChanges;
			}
		}
	}
}
