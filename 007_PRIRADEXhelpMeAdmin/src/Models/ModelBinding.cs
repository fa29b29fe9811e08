using System.Collections.Generic;
using PRIRADEX.helpMe.Admin.Types;

namespace PRIRADEX.helpMe.Admin.Models;

/// <summary>
/// Allow putting an entire hierarchy of support cases into a tree structure,
/// can recurse infinitely
/// </summary>
public class CategoryCollection
{
    public string DisplayName { get; set; }
    public bool IsOptional { get; set; }
    public List<Category> Categories { get; set; }

    /// <summary>
    /// The categories list is stored as given, not copied.
    /// </summary>
    public CategoryCollection(string displayName, bool isOptional, List<Category> categories)
    {
        DisplayName = displayName;
        IsOptional = isOptional;
        Categories = categories;
    }
}

/// <summary>
/// Category with its subcategories, to use in tree building
/// for Standard Support Case mask
/// </summary>
public class Category : CategoryBase
{
    public AddValueToSubjectOptions AddValueToSubject { get; set; }

    public List<CategoryBase> Subcategories { get; set; }
        
    /// <summary>
    /// The base constructor already receives these values, and the assignments below set them
    /// again.
    /// </summary>
    public Category(string displayName, string value, DeliveryTypes deliveryType, AddValueToSubjectOptions addValueToSubject, NotifyPropertyChangedObservableCollection<EmailRecipient> emailRecipients, List<CategoryBase> subcategories) : base(
        displayName, 
        value, 
        deliveryType, 
        emailRecipients)
    {
        this.Value = value;
        this.DisplayName = displayName;
        this.DeliveryType= deliveryType;
        this.AddValueToSubject = addValueToSubject;
        this.EmailRecipients = emailRecipients;
        // The subcategory list is stored as given, so a Category can contain further categories at
        // any depth.
        this.Subcategories = subcategories;
    }
}
