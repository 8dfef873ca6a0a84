/*
 * Chooses display templates for component values, many of which arrive as KeyValuePair entries
 * rather than view models. SelectTemplate dispatches on the item's runtime type. Specific
 * KeyValuePair shapes, power boilers and products each get a helper or a fixed name, and
 * everything else goes to SelectTemplateForSource. That method reads any other KeyValuePair's Key
 * and Value by reflection before matching source view model types. Every named choice goes through
 * GetDataTemplateByComponentName, which appends "DataTemplate" and falls back to the
 * NullComponentValuesDataTemplate resource; a NaN or NullComponentViewModel value gets that
 * placeholder directly.
 */
using System;
using System.Collections.Generic;
using System.Reflection;
using System.Windows;
using System.Windows.Controls;
using GalviNor.IBioref.ClientModel.DomainObjects;
using GalviNor.IBioref.ClientModel.DomainObjects.Components.Mills;
using GalviNor.IBioref.ClientModel.DomainObjects.Components.SourceAndSinks;
using GalviNor.IBioref.ClientModel.DomainObjects.Components.Technologies.HydrogenProduction.SteamMethaneReforming;
using GalviNor.IBioref.ClientModel.DomainObjects.Components.UtilitySystems.Boilers;
using GalviNor.IBioref.Presentation.ViewModels;
using GalviNor.IBioref.Presentation.ViewModels.Components;
using GalviNor.IBioref.Presentation.ViewModels.Components.Mills;
using GalviNor.IBioref.Presentation.ViewModels.Components.SourceAndSinks;
using GalviNor.IBioref.Presentation.ViewModels.Components.Streams;

namespace GalviNor.IBioref.UI.Views.ParametersAndResults.Skins
{
    public class NullComponentsTemplateSelector : DataTemplateSelector
    {
        public override DataTemplate SelectTemplate(object item, DependencyObject container)
        {
            // A null item or a non-FrameworkElement container yields no template, since resources
            // are looked up from the element.
            if (container is not FrameworkElement element || item == null)
            {
                return null;
            }
            // KeyValuePair is a struct, so each KeyValuePair case matches only those exact type
            // arguments; a KeyValuePair<IBiomass, double>, for example, skips all three and is
            // handled by reflection in SelectTemplateForSource.
            switch (item)
            {
                case KeyValuePair<IPowerTurbine, ITurbineStageViewModel> _:
                    return SelectTemplateForTurbine(item, element);
                case KeyValuePair<string, double> _:
                    return SelectTemplateForStringDouble(item, element);
                case KeyValuePair<string, IStreamViewModel> _:
                    return SelectTemplateForStringStream(item, element);
                // A boiler that is a NullComponentViewModel skips this case and continues to the
                // later checks.
                case IPowerBoiler _ and not NullComponentViewModel:
                    return GetDataTemplateByComponentName("PowerBoiler", element);
                case IProduct _:
                {
                    // NullProductViewModel is tested first; any other IProduct gets
                    // ProductDataTemplate.
                    return item switch
                    {
                        NullProductViewModel _ =>
                            GetDataTemplateByComponentName("NullProduct", element),
                        _ =>
                            GetDataTemplateByComponentName("Product", element)
                    };
                }
            }

            return SelectTemplateForSource(item, element);
        }

        /// <summary>
        /// Both lookups use TryFindResource, so the result is null when neither the named template
        /// nor the placeholder is found.
        /// </summary>
        private static DataTemplate GetDataTemplateByComponentName(string componentName,
            FrameworkElement element)
        {
            var resourceKey = componentName + "DataTemplate";

            var template = element.TryFindResource(resourceKey) as DataTemplate;
            var nullTemplate = GetNullDataTemplate(element);
            template ??= nullTemplate;

            return template;
        }

        private static DataTemplate GetNullDataTemplate(FrameworkElement element)
        {
            return element.TryFindResource("NullComponentValuesDataTemplate") as DataTemplate;
        }

        private static DataTemplate SelectTemplateForTurbine(object item, FrameworkElement element)
        {
            // The key is not inspected; only a NullComponentViewModel stage value switches to the
            // placeholder.
            return ((KeyValuePair<IPowerTurbine, ITurbineStageViewModel>)item).Value is NullComponentViewModel ? 
                GetNullDataTemplate(element) : GetDataTemplateByComponentName("PowerTurbine", element);
        }

        private static DataTemplate SelectTemplateForStringDouble(object item, FrameworkElement element)
        {
            // ("x", NaN) gets NullComponentValuesDataTemplate, while ("x", 2.5) gets
            // StringDoubleDataTemplate.
            return double.IsNaN(((KeyValuePair<string, double>)item).Value) ? 
                GetNullDataTemplate(element) : GetDataTemplateByComponentName("StringDouble", element);
        }

        private static DataTemplate SelectTemplateForSource(object item, FrameworkElement element)
        {
            Type itemType = item.GetType();

            // Type arguments are unknown here, so Key and Value of any remaining KeyValuePair are
            // read through reflection.
            if (itemType.IsGenericType && itemType.GetGenericTypeDefinition() == typeof(KeyValuePair<,>))
            {
                var key = itemType.GetProperty("Key")?.GetValue(item, null);
                object val = itemType.GetProperty("Value")?.GetValue(item, null);

                // && binds tighter than ||, so this is true for a NaN double or a
                // NullComponentViewModel value, whatever the key.
                var disable = (val is double && double.IsNaN((double)val) || val is NullComponentViewModel);
                if (disable)
                {
                    return GetNullDataTemplate(element);
                }

                // Cases are tried in order on the key's runtime type; a key matching none of them
                // leaves the if block and falls to the switch below.
                switch (key)
                {
                    case IGasFeedstock _:
                        return GetDataTemplateByComponentName("GasFeedstock", element);
                    case IBiomass _:
                        return GetDataTemplateByComponentName("Biomass", element);
                    case IFuel _:
                        return GetDataTemplateByComponentName("Fuel", element);
                    case IWater _:
                        return GetDataTemplateByComponentName("Water", element);
                    case IElectricity _:
                        return GetDataTemplateByComponentName("Electricity", element);
                    case IHydrogen _:
                        return GetDataTemplateByComponentName("Hydrogen", element);
                    case ISteamMethaneReforming _:
                        return GetDataTemplateByComponentName("SteamMethaneReforming", element);
                }
            }

            // None of them matches, it could be null tech ;
            return item switch
            {
                ElectricityViewModel _ =>
                    GetDataTemplateByComponentName("Electricity", element),
                GasFeedstockViewModel _ =>
                    GetDataTemplateByComponentName("GasFeedstock", element),
                FuelViewModel _ =>
                    GetDataTemplateByComponentName("Fuel", element),
                SteamViewModel _ =>
                    GetDataTemplateByComponentName("Steam", element),
                HydrogenViewModel _ =>
                    GetDataTemplateByComponentName("Hydrogen", element),
                WaterViewModel _ =>
                    GetDataTemplateByComponentName("Water", element),
                UtilityAndMillAndTechnologyViewModel _ =>
                    GetDataTemplateByComponentName("OtherTechnology", element),
                _ =>
                    GetNullDataTemplate(element)
            };
        }

        private static DataTemplate SelectTemplateForStringStream(object item, FrameworkElement element)
        {
            // A non-empty key always uses FuelDataTemplate and a null or empty key gets the
            // placeholder; the stream value is not inspected.
            return !string.IsNullOrEmpty(((KeyValuePair<string, IStreamViewModel>)item).Key) ? 
                GetDataTemplateByComponentName("Fuel",element) : GetNullDataTemplate(element);
        }
    }
}
