using System;
using System.Collections.Generic;
using System.Linq;
using PRIRADEX.helpMe.Admin.Data;

namespace PRIRADEX.helpMe.Admin.Models;

/// <summary>
/// Custom dictionary type that implements custom add/update method to facilitate Add/Remove/Update cycle
/// </summary>
public class CertificatePairCollection : Dictionary<Guid, CertificatePair>
{
    /// <summary>
    /// Simple Add method for <see cref="CertificatePair"/>.
    /// </summary>
    public void Add(CertificatePair certificatePair)
    {
        // Throws if a pair with the same ID is already present, as the dictionary Add does.
        Add(certificatePair.ID, certificatePair);
    }

    /// <summary>
    /// Add or update method for <see cref="CertificatePair"/>.
    /// </summary>
    public void AddOrUpdate(List<CertificatePair> certificatePairs)
    {
        // Starts as the list of all current keys; each ID found in the incoming list is removed
        // from it, so what remains are the pairs to delete.
        List<Guid> newCertificatePairIDs = Keys.ToList();

        foreach (CertificatePair currentCertificatePair in certificatePairs)
        {
            if (ContainsKey(currentCertificatePair.ID))
            {
                newCertificatePairIDs.Remove(currentCertificatePair.ID);

                CertificatePair existingCertificatePair = this[currentCertificatePair.ID];
                // A differing pair is replaced by the incoming instance, not merged.
                if (!currentCertificatePair.Equals(existingCertificatePair))
                {
                    this[currentCertificatePair.ID] = currentCertificatePair;
                }
            }
            else
            {
                Add(currentCertificatePair);
            }
        }

        // Pairs absent from the incoming list are removed, so passing an empty list clears the
        // collection.
        foreach (Guid removedCertificatePairId in newCertificatePairIDs)
        {
            Remove(removedCertificatePairId);
        }
    }

    /// <summary>
    /// Iterative comparison to another <see cref="CertificatePairCollection"/>.
    /// </summary>
    public bool Equals(CertificatePairCollection collection)
    {
        // A null argument throws here.
        if (collection.Count != Count)
        {
            return false;
        }

        foreach (KeyValuePair<Guid, CertificatePair> item in this)
        {
            if (!collection.ContainsKey(item.Key))
            {
                return false;
            }

            // Uses the instance CertificatePair.Equals, so IDs are compared only as dictionary
            // keys.
            if (!collection[item.Key].Equals(item.Value))
            {
                return false;
            }
        }

        return true;
    }

    /// <summary>
    /// Helper to combine update collection and save encryption certificates data layer logic calling.
    /// </summary>
    internal void Save(IDataProvider provider)
    {
        provider.UpdateCertificates(this);
    }
}
