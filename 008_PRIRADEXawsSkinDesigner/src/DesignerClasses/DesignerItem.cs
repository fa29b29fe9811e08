/*
 * Renders one skin element on a design Canvas as a clipped content control whose content is
 * rebuilt from a SkinElementViewModel. Setting ViewModel copies its name, size and canvas
 * position, then builds an Image for image elements or a Label wrapping a styled TextBlock for
 * label and textbox elements, and gives each kind its own Z-index. Changes to X and Y move the
 * item on the canvas. Changes to Text, ShowDesignBackground, LabelStyle or TextBoxStyle re-run
 * text rendering from the current view model, and a Path change rebuilds the image. Changes made
 * while ViewModel is null render nothing; the ViewModel callback later renders everything.
 */
using System;
using System.Linq;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Media;
using System.Windows.Media.Imaging;
using PRIRADEX.aws.SkinDesigner.CustomTypes;
using PRIRADEX.aws.SkinDesigner.Localization;
using PRIRADEX.aws.SkinDesigner.ViewModels.SkinEditorViewModels.SkinElementViewModels;
using static PRIRADEX.aws.SkinDesigner.Helper.GlobalHelper;

namespace PRIRADEX.aws.SkinDesigner.DesignerClasses
{
	/// <summary>
	/// Models a custom <see cref="Canvas"/> children.
	/// </summary>
	public class DesignerItem : ContentControl
	{
		/// <summary>
		/// Opacity of the gray design-time background drawn behind label and textbox text when
		/// ShowDesignBackground is true.
		/// </summary>
		private const double DESIGNER_ITEM_OPACITY = 0.8;

		/// <summary>
		/// Gets or sets the <see cref="Name"/> value.
		/// </summary>
		public string Name
		{
			get => (string)GetValue(NameProperty);
			set => SetValue(NameProperty, value);
		}

		/// <summary>
		/// Gets or sets the <see cref="IsSelected"/> value.
		/// </summary>
		public bool IsSelected
		{
			get => (bool)GetValue(IsSelectedProperty);
			set => SetValue(IsSelectedProperty, value);
		}

		/// <summary>
		/// Gets or sets the <see langword="X"/> position.
		/// </summary>
		public double X
		{
			get => (double)GetValue(XProperty);
			set => SetValue(XProperty, value);
		}

		/// <summary>
		/// Gets or sets the <see langword="Y"/> position.
		/// </summary>
		public double Y
		{
			get => (double)GetValue(YProperty);
			set => SetValue(YProperty, value);
		}

		/// <summary>
		/// Gets or sets the <see cref="Text"/> value.
		/// </summary>
		public LocalizedString Text
		{
			// Changing this re-renders the text, but the displayed caption comes from the view
			// model's LocalizedString, not from this value.
			get => (LocalizedString)GetValue(TextProperty);
			set => SetValue(TextProperty, value);
		}

		/// <summary>
		/// When true, text elements get a semi-transparent background (LightGray for labels,
		/// LightSlateGray for textboxes) so their bounds are visible; toggling it rebuilds the text
		/// content.
		/// </summary>
		public bool ShowDesignBackground
		{
			get { return (bool)GetValue(ShowDesignBackgroundProperty); }
			set { SetValue(ShowDesignBackgroundProperty, value); }
		}

		/// <summary>
		/// Gets or sets the <see cref="LabelStyle"/> value.
		/// </summary>
		public SkinLabelStyle LabelStyle
		{
			// Acts as a change trigger: rendering reads the view model's Style, not this value.
			get => (SkinLabelStyle)GetValue(LabelStyleProperty);
			set => SetValue(LabelStyleProperty, value);
		}

		/// <summary>
		/// Gets or sets the <see cref="TextBoxStyle"/> value.
		/// </summary>
		public SkinTextboxStyle TextBoxStyle
		{
			// Acts as a change trigger like LabelStyle; rendering reads the textbox view model's
			// Style.
			get => (SkinTextboxStyle)GetValue(TextBoxStyleProperty);
			set => SetValue(TextBoxStyleProperty, value);
		}

		/// <summary>
		/// Gets or sets the <see cref="Path"/> value.
		/// </summary>
		public string Path
		{
			// Only the change notification matters for rendering: the image is rebuilt from the
			// view model's Image, not from this string.
			get => (string)GetValue(PathProperty);
			set => SetValue(PathProperty, value);
		}

		/// <summary>
		/// Gets or sets the <see cref="ViewModel"/> value.
		/// </summary>
		public SkinElementViewModel ViewModel
		{
			// Source of name, size, position, style and content; assigning it runs a full rebuild
			// through ViewModelPropertyChangedCallback.
			get => (SkinElementViewModel)GetValue(ViewModelProperty);
			set => SetValue(ViewModelProperty, value);
		}

		#region Dependency registering

		/// <summary>
		/// Identifies the <see cref="Name"/> dependency property.
		/// </summary>
		public static readonly DependencyProperty NameProperty =
			DependencyProperty.Register("Name", typeof(string), typeof(DesignerItem), new PropertyMetadata(null));

		/// <summary>
		/// Identifies the <see cref="IsSelected"/> dependency property.
		/// </summary>
		public static readonly DependencyProperty IsSelectedProperty =
			DependencyProperty.Register("IsSelected", typeof(bool), typeof(DesignerItem),
			                            new FrameworkPropertyMetadata(false));

		/// <summary>
		/// Identifies the <see cref="X"/> dependency property.
		/// Triggers <see cref="XPropertyChanged"/>.
		/// </summary>
		public static readonly DependencyProperty XProperty =
			DependencyProperty.Register("X", typeof(double), typeof(DesignerItem),
			                            new PropertyMetadata(0.0, XPropertyChanged));

		/// <summary>
		/// Identifies the <see cref="Y"/> dependency property.
		/// Triggers <see cref="YPropertyChanged"/>.
		/// </summary>
		public static readonly DependencyProperty YProperty =
			DependencyProperty.Register("Y", typeof(double), typeof(DesignerItem),
			                            new PropertyMetadata(0.0, YPropertyChanged));

		/// <summary>
		/// Identifies the <see cref="Text"/> dependency property.
		/// Triggers <see cref="TextPropertyChanged"/>.
		/// </summary>
		public static readonly DependencyProperty TextProperty =
			DependencyProperty.Register("Text", typeof(LocalizedString), typeof(DesignerItem),
			                            new PropertyMetadata(null, TextPropertyChanged));

		/// <summary>
		/// Identifies the <see cref="ShowDesignBackground"/> dependency property.Triggers <see cref="ShowDesignBackgroundPropertyChanged"/>.
		/// </summary>
		public static readonly DependencyProperty ShowDesignBackgroundProperty =
			DependencyProperty.Register("ShowDesignBackground", typeof(bool), typeof(DesignerItem),
										new PropertyMetadata(false, ShowDesignBackgroundPropertyChanged));

		/// <summary>
		/// Identifies the <see cref="LabelStyle"/> dependency property.
		/// Triggers <see cref="SkinLabelStylePropertyChanged"/>.
		/// </summary>
		public static readonly DependencyProperty LabelStyleProperty =
			DependencyProperty.Register("LabelStyle", typeof(SkinLabelStyle), typeof(DesignerItem),
			                            new PropertyMetadata(null, SkinLabelStylePropertyChanged));

		/// <summary>
		/// Identifies the <see cref="TextBoxStyle"/> dependency property.
		/// Triggers <see cref="SkinTextBoxStylePropertyChanged"/>.
		/// </summary>
		public static readonly DependencyProperty TextBoxStyleProperty =
			DependencyProperty.Register("TextBoxStyle", typeof(SkinTextboxStyle), typeof(DesignerItem),
			                            new PropertyMetadata(null, SkinTextBoxStylePropertyChanged));

		/// <summary>
		/// Identifies the <see cref="Path"/> dependency property.
		/// Triggers <see cref="PathPropertyChanged"/>.
		/// </summary>
		public static readonly DependencyProperty PathProperty =
			DependencyProperty.Register("Path", typeof(string), typeof(DesignerItem),
			                            new PropertyMetadata(null, PathPropertyChanged));

		/// <summary>
		/// Identifies the <see cref="ViewModel"/> dependency property.
		/// Triggers <see cref="ViewModelPropertyChangedCallback"/>.
		/// </summary>
		public static readonly DependencyProperty ViewModelProperty =
			DependencyProperty.Register("ViewModel", typeof(SkinElementViewModel), typeof(DesignerItem),
			                            new PropertyMetadata(null, ViewModelPropertyChangedCallback));

		#endregion

		/// <summary>
		/// Initializes the <see cref="DesignerItem"/> class.
		/// Overrides the default style key with <see cref="DesignerItem"/>.
		/// </summary>
		static DesignerItem()
		{
			// Makes WPF look up the default style keyed by the DesignerItem type instead of the
			// ContentControl one, so the item's template comes from that style.
			DefaultStyleKeyProperty.OverrideMetadata(typeof(DesignerItem),
			                                         new FrameworkPropertyMetadata(typeof(DesignerItem)));
		}

		/// <summary>
		/// Clipping keeps overflowing text or images inside the item's Width and Height; text uses
		/// WrapWithOverflow and can otherwise run past the box.
		/// </summary>
		public DesignerItem() => ClipToBounds = true;

		/// <summary>
		/// Replaces Content with a non-hit-testable Label holding a styled TextBlock for label and
		/// textbox view models. Any other view model, including null, matches no case and leaves
		/// Content unchanged, and so does a missing Style.
		/// </summary>
		private void ApplyTextStyle(SkinElementViewModel viewModel)
		{
			// Parses the style color's ToString() output into a Brush for Foreground, so that
			// string must be a form BrushConverter accepts, such as a named color or #hex;
			// otherwise ConvertFromString throws.
			var converter = new BrushConverter();

			switch (viewModel)
			{
				case SkinElementLabelViewModel label:
				{
					// Without a style there is nothing to render; returning leaves the existing
					// Content in place.
					if (label.Style == null)
					{
						return;
					}

					string text = GetLocalizedStringText(label.TextType, label.LocalizedString);

					// Fonts.SystemFontFamilies.First throws InvalidOperationException when no
					// installed font's Source equals the style's family name exactly
					// (case-sensitive). Size is divided by FONTSIZE_RATIO, non-bold text uses Thin
					// rather than Normal weight, and WrapWithOverflow lets a word longer than the
					// width run past the edge, where ClipToBounds cuts it off.
					var textBlock = new TextBlock
					{
							FontFamily                                      = Fonts.SystemFontFamilies.First(font => font.Source.Equals(label.Style.FontStyle.FontFamily)),
							FontSize                                        = label.Style.FontStyle.FontSize / FONTSIZE_RATIO,
							FontWeight                                      = label.Style.FontStyle.IsBold ? FontWeights.Bold : FontWeights.Thin,
							FontStyle                                       = label.Style.FontStyle.IsItalic ? FontStyles.Italic : FontStyles.Normal,
							TextDecorations                                 = label.Style.FontStyle.IsUnderlined ? TextDecorations.Underline : null,
							TextWrapping                                    = TextWrapping.WrapWithOverflow,
							Foreground                                      = (Brush)converter.ConvertFromString(label.Style.FontStyle.Color.ToString()),
							Text                                            = text
					};

					// Not hit-testable, so clicks and drags reach the DesignerItem rather than the
					// Label; the 2-unit left padding keeps text off the edge.
					var labelControl = new Label
					{
							Padding                                         = new Thickness(2, 0, 0, 0),
							Background                                      = ShowDesignBackground ? new SolidColorBrush(Colors.LightGray) { Opacity = DESIGNER_ITEM_OPACITY } : Brushes.Transparent,
							IsHitTestVisible                                = false,
							Content                                         = textBlock
					};
					// Sets both vertical and horizontal content alignment from the nine-position
					// style value.
					SetLabelElementAlignment(labelControl, label);

					// Replacing Content discards the previous Label, so every call rebuilds the
					// whole text visual.
					Content                                                 = labelControl;
					break;
				}
				case SkinElementTextboxViewModel textBox:
				{
					// Textboxes render like labels but with a LightSlateGray design background and
					// horizontal-only alignment; a null Style skips rendering and keeps the old
					// Content.
					if (textBox.Style != null)
					{
						string text = GetLocalizedStringText(textBox.TextType, textBox.LocalizedString);

						var textBlock = new TextBlock
						{
								FontFamily                                      = Fonts.SystemFontFamilies.First(font => font.Source.Equals(textBox.Style.FontStyle.FontFamily)),
								FontSize                                        = textBox.Style.FontStyle.FontSize / FONTSIZE_RATIO,
								FontWeight                                      = textBox.Style.FontStyle.IsBold ? FontWeights.Bold : FontWeights.Thin,
								FontStyle                                       = textBox.Style.FontStyle.IsItalic ? FontStyles.Italic : FontStyles.Normal,
								TextDecorations                                 = textBox.Style.FontStyle.IsUnderlined ? TextDecorations.Underline : null,
								TextWrapping                                    = TextWrapping.WrapWithOverflow,
								Foreground                                      = (Brush)converter.ConvertFromString(textBox.Style.FontStyle.Color.ToString()),
								Text                                            = text
						};

						var labelControl = new Label
						{
								Padding                                         = new Thickness(2, 0, 0, 0),
								Background                                      = ShowDesignBackground ? new SolidColorBrush(Colors.LightSlateGray) { Opacity = DESIGNER_ITEM_OPACITY } : Brushes.Transparent,
								IsHitTestVisible                                = false,
								Content                                         = textBlock
						};
						// Only horizontal alignment is set, so vertical placement keeps the
						// Label's default.
						SetTextBoxElementAlignment(labelControl, textBox);
						Content                                                 = labelControl;
					}

					break;
				}
			}
		}
		
		/// <summary>
		/// Picks the caption for the current UI language by matching LanguageId against its
		/// two-letter ISO name, falling back to the entry with LANGUAGE_ID_DEFAULT. Dynamic texts
		/// are wrapped in braces, e.g. a dynamic caption Name renders as {Name}.
		/// </summary>
		private string GetLocalizedStringText(TextValue.TextValueType textType, LocalizedString localizedString)
		{
			string text;
			if (textType != TextValue.TextValueType.Dynamic)
			{
				text = localizedString.Items.FirstOrDefault(languageItem => languageItem.LanguageId.Equals(Localizator.Instance.CurrentLanguage.TwoLetterISOLanguageName))?.Caption;
			}
			else
			{
				// Braces are added only to a found caption, so a missing one stays null and
				// triggers the fallback below.
				string caption = localizedString.Items.FirstOrDefault(languageItem => languageItem.LanguageId.Equals(Localizator.Instance.CurrentLanguage.TwoLetterISOLanguageName))?.Caption;
				text = caption == null ? null : "{" + caption + "}";
			}

			// Reached when no entry matches the current language or the matching entry's Caption
			// is null.
			if (text == null)
			{
				//Failover
				if (textType != TextValue.TextValueType.Dynamic)
				{
					// First throws InvalidOperationException when no default-language entry
					// exists, so every LocalizedString rendered here needs one.
					text = localizedString.Items.First(languageItem => languageItem.LanguageId.Equals(LanguageItem.LANGUAGE_ID_DEFAULT)).Caption;
				}
				else
				{
					// A null default caption concatenates as empty, giving {} for dynamic text.
					text = "{" + localizedString.Items.First(languageItem => languageItem.LanguageId.Equals(LanguageItem.LANGUAGE_ID_DEFAULT)).Caption + "}";
				}
			}

			return text;
		}

		/// <summary>
		/// The image is stretched to fill the item's full size, ignoring aspect ratio, and is not
		/// hit-testable so input goes to the DesignerItem.
		/// </summary>
		private static Image GenerateImage(ImageViewModel imageViewModel)
		{
			return new Image
			{
					Source                        = imageViewModel.BitmapImage,
					IsHitTestVisible              = false,
					Stretch                       = Stretch.Fill
			};
		}

		/// <summary>
		/// Maps the textbox's three-way alignment to horizontal content alignment; any other enum
		/// value throws ArgumentOutOfRangeException.
		/// </summary>
		private static void SetTextBoxElementAlignment(Label label, SkinElementTextboxViewModel skinElementTextbox)
		{
			switch (skinElementTextbox.Style.TextAlignment)
			{
				case SkinTextboxStyle.Alignment.Left:
					label.HorizontalContentAlignment     = HorizontalAlignment.Left;
					break;
				case SkinTextboxStyle.Alignment.Center:
					label.HorizontalContentAlignment     = HorizontalAlignment.Center;
					break;
				case SkinTextboxStyle.Alignment.Right:
					label.HorizontalContentAlignment     = HorizontalAlignment.Right;
					break;
				default:
					throw new ArgumentOutOfRangeException();
			}
		}

		/// <summary>
		/// Maps the nine-position label alignment to a vertical (Top, Center, Bottom) and
		/// horizontal (Left, Center, Right) pair, e.g. MiddleRight becomes Center and Right; any
		/// other value throws ArgumentOutOfRangeException.
		/// </summary>
		private static void SetLabelElementAlignment(Label label, SkinElementLabelViewModel skinElementLabel)
		{
			switch (skinElementLabel.Style.TextAlignment)
			{
				case Alignment.TopLeft:
					label.VerticalContentAlignment   = VerticalAlignment.Top;
					label.HorizontalContentAlignment = HorizontalAlignment.Left;
					break;
				case Alignment.TopCenter:
					label.VerticalContentAlignment   = VerticalAlignment.Top;
					label.HorizontalContentAlignment = HorizontalAlignment.Center;
					break;
				case Alignment.TopRight:
					label.VerticalContentAlignment   = VerticalAlignment.Top;
					label.HorizontalContentAlignment = HorizontalAlignment.Right;
					break;
				case Alignment.MiddleLeft:
					label.VerticalContentAlignment   = VerticalAlignment.Center;
					label.HorizontalContentAlignment = HorizontalAlignment.Left;
					break;
				case Alignment.MiddleCenter:
					label.VerticalContentAlignment   = VerticalAlignment.Center;
					label.HorizontalContentAlignment = HorizontalAlignment.Center;
					break;
				case Alignment.MiddleRight:
					label.VerticalContentAlignment   = VerticalAlignment.Center;
					label.HorizontalContentAlignment = HorizontalAlignment.Right;
					break;
				case Alignment.BottomLeft:
					label.VerticalContentAlignment   = VerticalAlignment.Bottom;
					label.HorizontalContentAlignment = HorizontalAlignment.Left;
					break;
				case Alignment.BottomCenter:
					label.VerticalContentAlignment   = VerticalAlignment.Bottom;
					label.HorizontalContentAlignment = HorizontalAlignment.Center;
					break;
				case Alignment.BottomRight:
					label.VerticalContentAlignment   = VerticalAlignment.Bottom;
					label.HorizontalContentAlignment = HorizontalAlignment.Right;
					break;
				default:
					throw new ArgumentOutOfRangeException();
			}
		}

		#region Dependency Property OnChanged

		/// <summary>
		/// X dependency property change trigger.
		/// </summary>
		private static void XPropertyChanged(DependencyObject d, DependencyPropertyChangedEventArgs e)
		{
			var designerItem = (DesignerItem)d;
			// Writes the Canvas.Left attached property, which positions the item only when its
			// parent is a Canvas.
			Canvas.SetLeft(designerItem, designerItem.X);
		}

		/// <summary>
		/// Y dependency property change trigger.
		/// </summary>
		private static void YPropertyChanged(DependencyObject d, DependencyPropertyChangedEventArgs e)
		{
			var designerItem = (DesignerItem)d;
			// Same as for X, but writes Canvas.Top.
			Canvas.SetTop(designerItem, designerItem.Y);
		}

		/// <summary>
		/// Text dependency property change trigger.
		/// </summary>
		private static void TextPropertyChanged(DependencyObject d, DependencyPropertyChangedEventArgs e)
		{
			var designerItem = (DesignerItem)d;
			// The new Text value is not read; the caption is taken again from the view model.
			designerItem.ApplyTextStyle(designerItem.ViewModel);
		}

		/// <summary>
		/// ShowDesignBackground dependency property change trigger.
		/// </summary>
		private static void ShowDesignBackgroundPropertyChanged(DependencyObject d, DependencyPropertyChangedEventArgs e)
		{
			var designerItem = (DesignerItem)d;
			// Rebuilds the Label so its Background switches between the gray design color and
			// Transparent.
			designerItem.ApplyTextStyle(designerItem.ViewModel);
		}

		/// <summary>
		/// <see cref="LabelStyle"/> dependency property change trigger.
		/// </summary>
		private static void SkinLabelStylePropertyChanged(DependencyObject d, DependencyPropertyChangedEventArgs e)
		{
			var designerItem = (DesignerItem)d;
			// The cast throws InvalidCastException if ViewModel is not a label view model; a null
			// ViewModel passes the cast and ApplyTextStyle then does nothing.
			var viewModel = (SkinElementLabelViewModel)designerItem.ViewModel;
			designerItem.ApplyTextStyle(viewModel);
		}

		/// <summary>
		/// <see cref="TextBoxStyle"/> dependency property change trigger.
		/// </summary>
		private static void SkinTextBoxStylePropertyChanged(DependencyObject d, DependencyPropertyChangedEventArgs e)
		{
			var designerItem = (DesignerItem)d;
			// Same rule as for the label style: ViewModel must be a textbox view model or null.
			var viewModel = (SkinElementTextboxViewModel)designerItem.ViewModel;
			designerItem.ApplyTextStyle(viewModel);
		}

		/// <summary>
		/// <see cref="Path"/> dependency property change trigger.
		/// </summary>
		private static void PathPropertyChanged(DependencyObject d, DependencyPropertyChangedEventArgs e)
		{
			var designerItem = (DesignerItem)d;

			// Only image view models react to a path change; other kinds keep their content.
			if (!(designerItem.ViewModel is SkinElementImageViewModel viewModel))
			{
				return;
			}

			// With no loaded image the previous Content stays.
			if (viewModel.Image == null)
			{
				return;
			}

			designerItem.Content = GenerateImage(viewModel.Image);
		}

		/// <summary>
		/// Binding callback for view model changes inside the designer editor.
		/// </summary>
		private static void ViewModelPropertyChangedCallback(DependencyObject d, DependencyPropertyChangedEventArgs e)
		{
			var designerItem = (DesignerItem)d;

			// ViewModel must be non-null here, since its Name, size and position are read without
			// a check; the position goes straight to Canvas.Left and Canvas.Top, bypassing the X
			// and Y properties.
			designerItem.Name = designerItem.ViewModel.Name;
			designerItem.Height = designerItem.ViewModel.Height;
			designerItem.Width = designerItem.ViewModel.Width;
			Canvas.SetLeft(designerItem, designerItem.ViewModel.X);
			Canvas.SetTop(designerItem, designerItem.ViewModel.Y);

			// Z-index by kind puts textboxes (3) above labels (2) above images (1), so text stays
			// visible over image backgrounds. Other view model kinds get size and position but no
			// content.
			switch (designerItem.ViewModel)
			{
				case SkinElementImageViewModel imageViewModel:
				{
					// Image must be non-null here, since GenerateImage reads its BitmapImage.
					designerItem.Content = GenerateImage(imageViewModel.Image);
					Panel.SetZIndex(designerItem, 1);
					break;
				}
				case SkinElementLabelViewModel labelViewModel:
				{
					designerItem.ApplyTextStyle(labelViewModel);
					Panel.SetZIndex(designerItem, 2);
					break;
				}
				case SkinElementTextboxViewModel textboxViewModel:
				{
					designerItem.ApplyTextStyle(textboxViewModel);
					Panel.SetZIndex(designerItem, 3);
					break;
				}
			}
		}

		#endregion
	}
}
