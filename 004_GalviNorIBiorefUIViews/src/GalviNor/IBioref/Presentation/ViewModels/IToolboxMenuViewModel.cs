using System;

namespace GalviNor.IBioref.Presentation.ViewModels
{
    /// <summary>
    /// View model of a toolbox menu: receives the node type of the chosen menu item.
    /// </summary>
    public interface IToolboxMenuViewModel
    {
        Type ObjectType { get; set; }
    }
}
