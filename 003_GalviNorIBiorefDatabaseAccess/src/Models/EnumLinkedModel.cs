/*
 * Shared base for lookup entities, carrying NameResourceKey, UpdatedAt and an integer EnumKey that
 * EnumLinkedModelRepository.GetByEnumKey searches on.
 */
using System;
using GalviNor.IBioref.ClientModel.DatabaseAccess.Models;

namespace GalviNor.IBioref.DatabaseAccess.Models
{
    public class EnumLinkedModel : Model, IEnumLinkedModel
    {
        public string NameResourceKey { get; set; }
        public int EnumKey { get; set; }
        public Nullable<DateTime> UpdatedAt { get; set; }
    }
}
