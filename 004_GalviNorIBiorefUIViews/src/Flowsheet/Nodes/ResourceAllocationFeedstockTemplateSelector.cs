/*
 * Picks a WPF data template for list entries that pair a source-and-sink view model with its
 * stream view model, using one template for sawmill entries and another for every other entry.
 */
using GalviNor.IBioref.ClientModel.DomainObjects.Components.Mills;
using GalviNor.IBioref.Presentation.ViewModels.Components.Streams;
using System.Collections.Generic;
using System.Windows;
using System.Windows.Controls;

namespace GalviNor.IBioref.UI.Views.Flowsheet.Nodes
{
    public class ResourceAllocationFeedstockTemplateSelector : DataTemplateSelector
    {
        /// <summary>
        /// If either template property is left unset, the selector returns null for the entries it
        /// would cover.
        /// </summary>
        public DataTemplate SawmillDataTemplate { get; set; }
        public DataTemplate ComponentDataTemplate { get; set; }

        public override DataTemplate SelectTemplate(object item, DependencyObject container)
        {
            // Only key-value pairs with exactly these two type arguments match, and any other item
            // gets null.
            if (item is KeyValuePair<Presentation.ViewModels.Components.SourceAndSinks.ISourceAndSinkViewModel, IStreamViewModel> listItem)
            {
                // The choice rests on the key's runtime type alone, and the stream value is never
                // read.
                if (listItem.Key is ISawmill)
                    return SawmillDataTemplate;
                else
                    return ComponentDataTemplate;
            }
            else
                return null;
        }
    }
}
