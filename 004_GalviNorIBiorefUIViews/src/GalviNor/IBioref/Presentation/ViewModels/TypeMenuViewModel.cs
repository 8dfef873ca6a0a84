using System;
using GalviNor.Common.Presentation;

namespace GalviNor.IBioref.Presentation.ViewModels
{
    /// <summary>
    /// View model of a type menu: holds the node type of its chosen item.
    /// </summary>
    public class TypeMenuViewModel : CustomViewModelBase, IToolboxMenuViewModel
    {
        private Type _ObjectType;

        public Type ObjectType
        {
            get => _ObjectType;
            set => SetFieldAndRaisePropertyChanged(ref _ObjectType, _ObjectType, value);
        }
    }
}
