/*
 * Operation names that change-script lines give in their third field.
 */
namespace GalviNor.Common.Compatibility.Enums
{
    public enum Operations { AddProperty, ChangePropertyValue, Custom, MoveProperty, RenameClass, RenameProperty, RemoveClass, RemoveProperty }; 
}
