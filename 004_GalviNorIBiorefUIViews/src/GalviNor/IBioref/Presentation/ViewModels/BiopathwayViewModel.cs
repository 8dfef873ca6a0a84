/*
 * Holds the domain object type chosen for a biopathway; IBiopathwayMenuViewModel hands this view
 * model to a menu that makes that choice.
 */
using GalviNor.Common.Presentation;
using GalviNor.IBioref.ClientModel.DomainObjects.Enums;

namespace GalviNor.IBioref.Presentation.ViewModels
{
    public class BiopathwayViewModel : CustomViewModelBase
    {
        private DomainObjectType _ObjectType;

        /// <summary>
        /// Domain object type chosen for the biopathway.
        /// </summary>
        public DomainObjectType ObjectType
        {
            get => _ObjectType;
            // The setter passes the base helper both the field and its current value.
            set => SetFieldAndRaisePropertyChanged(ref _ObjectType, _ObjectType, value);
        }
    }
}
