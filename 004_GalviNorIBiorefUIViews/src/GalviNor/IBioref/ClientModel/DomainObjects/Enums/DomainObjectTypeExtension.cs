using System;

namespace GalviNor.IBioref.ClientModel.DomainObjects.Enums
{
    public static class DomainObjectTypeExtension
    {
        /// <summary>
        /// Maps a type name to its domain object type: the namespace, a leading interface "I" and a
        /// trailing "ViewModel" are dropped, so "...SourceAndSinks.BiomassViewModel" and
        /// "...SourceAndSinks.IBiomass" both give Biomass. An unknown name gives None.
        /// </summary>
        public static DomainObjectType GetCorrespondingDomainObjectType(string typeName)
        {
            var name = typeName.Substring(typeName.LastIndexOf('.') + 1);

            if (name.EndsWith("ViewModel", StringComparison.Ordinal))
            {
                name = name.Substring(0, name.Length - "ViewModel".Length);
            }

            if (name.Length > 1 && name[0] == 'I' && char.IsUpper(name[1]))
            {
                name = name.Substring(1);
            }

            return Enum.TryParse(name, out DomainObjectType domainObjectType) && domainObjectType.ToString() == name
                ? domainObjectType
                : DomainObjectType.None;
        }
    }
}
