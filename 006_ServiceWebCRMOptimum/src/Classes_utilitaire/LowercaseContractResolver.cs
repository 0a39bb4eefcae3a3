/*
 * Lowercases only the first character of each serialized property name, so MobilePhone becomes
 * mobilePhone and Siret becomes siret.
 */
using System;
using System.Collections.Generic;
using Newtonsoft.Json;
using Newtonsoft.Json.Serialization;

namespace ServiceWebCRMOptimum.Classes_utilitaire
{
    public class LowercaseContractResolver : DefaultContractResolver
    {
        protected override string ResolvePropertyName(string propertyName)
        {
            return propertyName[0].ToString().ToLower() + propertyName.Remove(0, 1);
        }
    }
}
