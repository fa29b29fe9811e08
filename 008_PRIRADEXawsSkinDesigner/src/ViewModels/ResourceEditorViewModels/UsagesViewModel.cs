/*
 * Gathers where a resource is used, split into two sections. The first holds editor entries,
 * sorted into one collection per entry kind. The second holds active skins, grouped into rows by
 * design and content type. FillResourceUsages clears and refills the per-kind collections in
 * place. FillSkinUsages replaces both skin-row collections with new instances and announces them.
 * Each fill method sets its matching Any flag, while the Expanded flags start true and are left
 * alone by both fill methods.
 */
using System.Collections.Generic;
using System.Linq;
using PRIRADEX.aws.SkinDesigner.CustomClasses;
using PRIRADEX.aws.SkinDesigner.CustomTypes;
using PRIRADEX.aws.SkinDesigner.Extensions;
using PRIRADEX.aws.SkinDesigner.Helper;
using PRIRADEX.aws.SkinDesigner.ViewModels.SkinEditorViewModels;
using PRIRADEX.aws.SkinDesigner.ViewModels.ResourceEditorViewModels.Styles;
using System.Collections.ObjectModel;

namespace PRIRADEX.aws.SkinDesigner.ViewModels.ResourceEditorViewModels
{
    public class UsagesViewModel : PropertyChangedBase
    {
        #region Fields

        private bool _anyResourceUsages;
        private bool _resourceUsagesExpanded = true;

        private bool _anySkinUsages;
        private bool _skinUsagesExpanded = true;

        #endregion

        #region Properties

        public bool AnyResourceUsages
        {
            get => _anyResourceUsages;
            set => FirePropertyChangedIfChanged(value != _anyResourceUsages, () => { _anyResourceUsages = value; }, nameof(AnyResourceUsages));
        }

        public bool ResourceUsagesExpanded
        {
            get => _resourceUsagesExpanded;
            set => FirePropertyChangedIfChanged(value != _resourceUsagesExpanded, () => { _resourceUsagesExpanded = value; }, nameof(ResourceUsagesExpanded));
        }

        /// <summary>
        /// These collections are get-only and refilled in place, so bindings keep the same
        /// instances across fills.
        /// </summary>
        public ObservableCollection<FullscreenWindowEditorDataViewModel> FullscreenStyleUsages { get; } = new();
        public ObservableCollection<InsertionWindowEditorDataViewModel> InsertionStyleUsages { get; } = new();
        public ObservableCollection<HeaderStyleEditorDataViewModel> HeaderStyleUsages { get; } = new();
        public ObservableCollection<ButtonStyleEditorDataViewModel> ButtonUsages { get; } = new();
        public ObservableCollection<TextBoxStyleEditorDataViewModel> TextBoxUsages { get; } = new();
        public ObservableCollection<LabelStyleEditorDataViewModel> LabelUsages { get; } = new();

        public bool AnySkinUsages
        {
            get => _anySkinUsages;
            set => FirePropertyChangedIfChanged(value != _anySkinUsages, () => { _anySkinUsages = value; }, nameof(AnySkinUsages));
        }

        public bool SkinUsagesExpanded
        {
            get => _skinUsagesExpanded;
            set => FirePropertyChangedIfChanged(value != _skinUsagesExpanded, () => { _skinUsagesExpanded = value; }, nameof(SkinUsagesExpanded));
        }

        /// <summary>
        /// The setter is private because FillSkinUsages assigns a new instance each time instead of
        /// refilling the existing one.
        /// </summary>
        public ObservableCollection<SkinUsageViewModel> GeneralSkinUsages { get; private set; } = new();
        public ObservableCollection<SkinUsageViewModel> ApplicationSpecificSkinUsages { get; private set; } = new();

        #endregion

        #region Methods

        /// <summary>
        /// Clears only the per-kind resource collections; the skin rows are reset separately.
        /// </summary>
        private void ClearCollections()
        {
            FullscreenStyleUsages.Clear();
            InsertionStyleUsages.Clear();
            HeaderStyleUsages.Clear();
            ButtonUsages.Clear();
            TextBoxUsages.Clear();
            LabelUsages.Clear();
        }

        private void ClearSkinEditorViewModels()
        {
            GeneralSkinUsages.Clear();
            ApplicationSpecificSkinUsages.Clear();
        }

        public void FillResourceUsages(ObservableCollection<EditorDataViewModelBase> usages)
        {
            ClearCollections();

            // The flag counts every input item, including items of types the switch ignores, so it
            // can be true while all six collections stay empty.
            AnyResourceUsages = usages.Any();

            foreach (var usage in usages)
            {
                // Each item goes into the first case its runtime type matches; items matching no
                // case are dropped.
                switch (usage)
                {
                    case FullscreenWindowEditorDataViewModel fullscreen:
                        FullscreenStyleUsages.Add(fullscreen);
                        break;
                    case InsertionWindowEditorDataViewModel insertion:
                        InsertionStyleUsages.Add(insertion);
                        break;
                    case HeaderStyleEditorDataViewModel header:
                        HeaderStyleUsages.Add(header);
                        break;
                    case ButtonStyleEditorDataViewModel button:
                        ButtonUsages.Add(button);
                        break;
                    case TextBoxStyleEditorDataViewModel textBox:
                        TextBoxUsages.Add(textBox);
                        break;
                    case LabelStyleEditorDataViewModel label:
                        LabelUsages.Add(label);
                        break;
                }
            }
        }

        public void FillSkinUsages(ObservableCollection<SkinEditorViewModel> skinEditorViewModels)
        {
            ClearSkinEditorViewModels();

            // Disabled skins are removed up front, so they count toward neither group nor
            // AnySkinUsages.
            var activeSkinEditorViewModels = skinEditorViewModels
                .Where(skinEditorViewModel => !skinEditorViewModel.Disabled)
                .ToList();

            // Separate view models
            var generalSkinEditorViewModels =
                activeSkinEditorViewModels.Where(skinEditorViewModel =>
                                                            { var designType = skinEditorViewModel.SkinTemplate.DesignType;
                                                                // Only these four General design types form the
                                                                // general group; every other active skin goes to the
                                                                // application-specific group.
                                                                return designType == RemarkDesignType.General ||
                                                                       designType == RemarkDesignType.GeneralWarning ||
                                                                       designType == RemarkDesignType.GeneralUpdate ||
                                                                       designType == RemarkDesignType.GeneralResolve; }
                                                                               ).ToList();

            // This property is given a new collection instance rather than refilled, so the change
            // is announced for bindings to read the new list.
            GeneralSkinUsages = new ObservableCollection<SkinUsageViewModel>(CreateSkinUsageViewModels(generalSkinEditorViewModels));
            FirePropertyChanged(nameof(GeneralSkinUsages));

            // Membership is checked against the general list built above, so each active skin
            // lands in exactly one of the two groups.
            var applicationSpecificSkinEditorViewModels =
                activeSkinEditorViewModels.Where(skinEditorViewModel =>
                                                    !generalSkinEditorViewModels.Contains(skinEditorViewModel));

            ApplicationSpecificSkinUsages =
                new ObservableCollection<SkinUsageViewModel>(
                    CreateSkinUsageViewModels(applicationSpecificSkinEditorViewModels));
            FirePropertyChanged(nameof(ApplicationSpecificSkinUsages));

            // The flag is true if any active skin exists, whichever group it fell into.
            AnySkinUsages = activeSkinEditorViewModels.Any();
        }

        /// <summary>
        /// Groups skins by their design and content type pair and turns each group into one row,
        /// taking the first fullscreen template and the first insertion template in that group. For
        /// example, a General group holding two fullscreen skins and one insertion skin gives one
        /// row showing the first fullscreen skin and the insertion skin, while the second
        /// fullscreen skin is not shown. Rows are sorted by the integer value of the design type.
        /// OrderBy is stable, so rows with the same design type keep the order in which their
        /// groups first appeared.
        /// </summary>
        private List<SkinUsageViewModel> CreateSkinUsageViewModels(IEnumerable<SkinEditorViewModel> skinEditorViewModels)
        {
            return skinEditorViewModels
               .GroupBy(skinEditorViewModel => new { skinEditorViewModel.SkinTemplate.DesignType, skinEditorViewModel.SkinTemplate.ContentType })
               .Select(groupedUsage => new SkinUsageViewModel
               {
                   DesignType = groupedUsage.Key.DesignType,
                   ContentType = groupedUsage.Key.ContentType,
                   Fullscreen = groupedUsage.FirstOrDefault(skinEditorViewModel => skinEditorViewModel.SkinTemplate.TemplateType == RemarkTemplateType.Fullscreen),
                   Insertion = groupedUsage.FirstOrDefault(skinEditorViewModel => skinEditorViewModel.SkinTemplate.TemplateType == RemarkTemplateType.Insertion)
               })
               .OrderBy(skinUsage => (int)skinUsage.DesignType).ToList();
        }
        

        #endregion
    }
}
