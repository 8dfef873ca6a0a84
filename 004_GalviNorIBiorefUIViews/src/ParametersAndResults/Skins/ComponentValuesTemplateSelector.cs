/*
 * Chooses the WPF DataTemplate for each domain object shown in a row of the components tab.
 * SelectTemplate climbs from the container to the owning ItemsControl and reads its
 * DomainObjectsRowViewModel. It then decides whether the item is the row's first object, the host
 * site, and maps the item's view model type to a component name. GetDataTemplateByComponentName
 * turns that name, the host-site flag and the row's IsHostSiteVisible into a resource key and
 * looks it up from the element. GetNullDataTemplate supplies the fallback when the type is
 * unmatched, the row model is missing or the resource is absent.
 */
using System.Linq;
using System.Windows;
using System.Windows.Controls;
using GalviNor.IBioref.Presentation.ViewModels;

namespace GalviNor.IBioref.UI.Views.ParametersAndResults.Skins
{
    /// <summary>
    /// Contains methods to select DataTemplate for elements displayed in components tab for domains (e.g., DropInFuel)
    /// The logic is that if the tag matches the componentname plus DataTemplate, the method chose this component as
    /// template. Else if no componentname is matched, then it's considered as no component domain object type and we
    /// chose the NullDataTemplate (Common for all component values). Exception made for the host site: when it is
    /// visible, the HostSite + componentname + DataTemplate template is chosen, otherwise HiddenHostSiteDataTemplate.
    /// </summary>
    public class ComponentValuesTemplateSelector : DataTemplateSelector
    {
        /// <summary>
        /// Resource key for unmatched items while the row's host site is visible, and whenever no
        /// row view model can be found.
        /// </summary>
        private const string NullDataTemplate = "NullDataTemplate";
        /// <summary>
        /// Resource key for the host-site item when the row hides its host site;
        /// GetNullDataTemplate also returns it for every unmatched item of such a row.
        /// </summary>
        private const string HiddenHostSiteDataTemplate = "HiddenHostSiteDataTemplate";

        public override DataTemplate SelectTemplate(object item, DependencyObject container)
        {
            // Resources are looked up from a FrameworkElement, so any other container gets no
            // template and WPF's default presentation applies.
            if (container is not FrameworkElement element)
            {
                return null;
            }

            // Passing null as the ItemsControl finds the item container that holds this container;
            // the ItemsControl owning that item container carries the row view model as its
            // DataContext.
            var containerParent = ItemsControl.ContainerFromElement(null, container);
            var domainObjectsRowViewModel =
                ItemsControl.ItemsControlFromItemContainer(containerParent).DataContext as
                    DomainObjectsRowViewModel;

            // Without a row model the host-site test below cannot run, so the plain null template
            // is used.
            if (domainObjectsRowViewModel == null)
            {
                return GetNullDataTemplate(element, null);
            }

            // True only when the item is the same object as the row's first domain object.
            var hostSite = IsHostSiteDomainObject(item, domainObjectsRowViewModel);

            // Arms are tested top to bottom and the first type the item is an instance of wins. A
            // new component type needs an arm here plus resources following the naming rule in
            // GetDataTemplateByComponentName, otherwise it falls to the null template.
            return item switch
            {
                // Biorefinery
                BiorefinerySystemViewModel _ =>
                   GetDataTemplateByComponentName("BiorefinerySystem", element, hostSite),
                //Mills
                Presentation.ViewModels.Components.Mills.KraftMillViewModel _ =>
                    GetDataTemplateByComponentName("KraftMill", element, hostSite),
                Presentation.ViewModels.Components.Mills.TMPMillViewModel _ =>
                    GetDataTemplateByComponentName("TMPMill", element, hostSite),
                Presentation.ViewModels.Components.Mills.SawmillViewModel _ =>
                    GetDataTemplateByComponentName("Sawmill", element, hostSite),
                
                // Biomass pre-treatment
                Presentation.ViewModels.Components.Technologies.BiomassPretreatment.LiquidHotWaterExtractionViewModel _ =>
                    GetDataTemplateByComponentName("LiquidHotWaterExtraction", element, hostSite),
                
                // Lignin (L-lignin)
                Presentation.ViewModels.Components.Technologies.Lignin.LignoBoostViewModel _ =>
                    GetDataTemplateByComponentName("LignoBoost", element, hostSite),
                Presentation.ViewModels.Components.Technologies.Lignin.LignoForceViewModel _ =>
                    GetDataTemplateByComponentName("LignoForce", element, hostSite),
                Presentation.ViewModels.Components.Technologies.Lignin.SequentialLiquidLigninRecoveryPurificationViewModel _ =>
                    GetDataTemplateByComponentName("SequentialLiquidLigninRecoveryPurification", element, hostSite),
                Presentation.ViewModels.Components.Technologies.Lignin.ElectrochemicalLigninRecoveryViewModel _ =>
                    GetDataTemplateByComponentName("ElectrochemicalLigninRecovery", element, hostSite),
                
                // Cellulose (Fermentable Sugars and Immoblized cellulose)
                Presentation.ViewModels.Components.Technologies.BiomassPretreatment.OrganosolvViewModel _ =>
                    GetDataTemplateByComponentName("Organosolv", element, hostSite),
                Presentation.ViewModels.Components.Technologies.BiomassPretreatment.DiluteAcidHydrolysisViewModel _ =>
                    GetDataTemplateByComponentName("DiluteAcidHydrolysis", element, hostSite),

                // Wastewater treatment plant
                Presentation.ViewModels.Components.UtilitySystems.WastewaterTreatmentPlant.AerobicTreatmentActivatedSludgeViewModel _ =>
                    GetDataTemplateByComponentName("AerobicTreatmentActivatedSludge", element, hostSite),
                Presentation.ViewModels.Components.UtilitySystems.WastewaterTreatmentPlant.HybridTreatmentViewModel _ =>
                    GetDataTemplateByComponentName("HybridTreatment", element, hostSite),
                Presentation.ViewModels.Components.UtilitySystems.WastewaterTreatmentPlant.AerobicTreatmentAeratedLagoonViewModel _ =>
                    GetDataTemplateByComponentName("AerobicTreatmentAeratedLagoon", element, hostSite),
                
                //Utility systems
                Presentation.ViewModels.Components.UtilitySystems.Boilers.PowerBoilerViewModel _ =>
                    GetDataTemplateByComponentName("PowerBoiler", element, hostSite),
                Presentation.ViewModels.Components.Technologies.Thermochemical.Pyrolysis.ThermalFastPyrolysisViewModel _ =>
                    GetDataTemplateByComponentName("ThermalFastPyrolysis", element, hostSite),
                Presentation.ViewModels.Components.Technologies.Thermochemical.Pyrolysis.CatalyticFastPyrolysisViewModel _ =>
                    GetDataTemplateByComponentName("CatalyticFastPyrolysis", element, hostSite),
                Presentation.ViewModels.Components.UtilitySystems.AnaerobicDigestion.AnaerobicDigestionViewModel _ =>
                    GetDataTemplateByComponentName("AnaerobicDigestion", element, hostSite),
                Presentation.ViewModels.Components.Technologies.Thermochemical.Gasification.FixedBedGasifierViewModel _=>
                    GetDataTemplateByComponentName("FixedBedGasifier", element, hostSite),
                Presentation.ViewModels.Components.Technologies.Thermochemical.Gasification.HybridGasifierViewModel _ =>
                    GetDataTemplateByComponentName("HybridGasifier", element, hostSite),
                Presentation.ViewModels.Components.Technologies.Thermochemical.Gasification.CirculatingFluidizedBedGasifierViewModel _ =>
                    GetDataTemplateByComponentName("CirculatingFluidizedBedGasifier", element, hostSite),
                Presentation.ViewModels.Components.Technologies.Thermochemical.HydrothermalLiquefaction.BiocrudeViewModel _ =>
                    GetDataTemplateByComponentName("Biocrude", element, hostSite),
                Presentation.ViewModels.Components.Technologies.Thermochemical.HydrothermalLiquefaction.DropInFuelViewModel _ =>
                    GetDataTemplateByComponentName("DropInFuel", element, hostSite),
                Presentation.ViewModels.Components.Technologies.HydrogenProduction.SteamMethaneReforming.NaturalGasReformingViewModel _ =>
                    GetDataTemplateByComponentName("NaturalGasReforming", element, hostSite),
                Presentation.ViewModels.Components.Technologies.HydrogenProduction.SteamMethaneReforming.BiogasReformingViewModel _ =>
                    GetDataTemplateByComponentName("BiogasReforming", element, hostSite),
                Presentation.ViewModels.Components.Technologies.HydrogenProduction.SteamMethaneReforming.SyngasReformingViewModel _ =>
                    GetDataTemplateByComponentName("SyngasReforming", element, hostSite),
                Presentation.ViewModels.Components.Mills.PowerTurbineViewModel _ =>
                    GetDataTemplateByComponentName("PowerTurbine", element, hostSite),
                Presentation.ViewModels.Components.Technologies.HydrogenProduction.Electrolysis.AlkalineViewModel _=>
                    GetDataTemplateByComponentName("Alkaline", element, hostSite),
                
                // Sources and sinks
                Presentation.ViewModels.Components.SourceAndSinks.BiomassViewModel _ =>
                    GetDataTemplateByComponentName("Biomass", element, hostSite),
                Presentation.ViewModels.Components.SourceAndSinks.GasFeedstockViewModel  _ =>
                    GetDataTemplateByComponentName("GasFeedstock", element, hostSite),
                Presentation.ViewModels.Components.SourceAndSinks.HydrogenViewModel _ =>
                    GetDataTemplateByComponentName("Hydrogen", element, hostSite),
                Presentation.ViewModels.Components.SourceAndSinks.ElectricityViewModel _ =>
                    GetDataTemplateByComponentName("Electricity", element, hostSite),
                Presentation.ViewModels.Components.SourceAndSinks.FuelViewModel _ =>
                    GetDataTemplateByComponentName("Fuel", element, hostSite),
                Presentation.ViewModels.Components.SourceAndSinks.SteamViewModel _ =>
                    GetDataTemplateByComponentName("Steam", element, hostSite),
                Presentation.ViewModels.Components.SourceAndSinks.WaterViewModel _ =>
                    GetDataTemplateByComponentName("Water", element, hostSite),
                
                // No match
                _ =>
                    GetNullDataTemplate(element, domainObjectsRowViewModel)
            };
        }

        /// <summary>
        /// Reads the row model again from the element instead of receiving it from SelectTemplate,
        /// so if none is found here the result is null rather than a placeholder template.
        /// </summary>
        private static DataTemplate GetDataTemplateByComponentName(string componentName, FrameworkElement element, bool isHostSite)
        {
            var containerParent =
                ItemsControl.ContainerFromElement(null, element);
            var domainObjectsRowViewModel =
                ItemsControl.ItemsControlFromItemContainer(containerParent).DataContext as
                    DomainObjectsRowViewModel;
            if (domainObjectsRowViewModel == null)
            {
                return null;
            }

            // Worked example for "KraftMill": a host-site item with IsHostSiteVisible true gives
            // "HostSiteKraftMillDataTemplate"; a host-site item with it false gives
            // "HiddenHostSiteDataTemplate" whatever the component; any other item gives
            // "KraftMillDataTemplate".
            var resourceKey = (isHostSite && domainObjectsRowViewModel.IsHostSiteVisible)
                ? "HostSite" + componentName + "DataTemplate" : 
                isHostSite && !domainObjectsRowViewModel.IsHostSiteVisible 
                ? HiddenHostSiteDataTemplate :
                componentName + "DataTemplate";

            // TryFindResource returns null for a missing key, and a resource that is not a
            // DataTemplate also becomes null through as; either case falls back to this row's null
            // template.
            return element.TryFindResource(resourceKey) as DataTemplate ?? GetNullDataTemplate(element,
                domainObjectsRowViewModel);
        }

        /// <summary>
        /// Returns NullDataTemplate when there is no row model or the host site is visible,
        /// otherwise HiddenHostSiteDataTemplate, whether or not the item itself is the host site.
        /// </summary>
        private static DataTemplate GetNullDataTemplate(FrameworkElement element,
            DomainObjectsRowViewModel domainObjectsRowViewModel)
        {
            if (domainObjectsRowViewModel == null)
            {
                // FindResource, unlike TryFindResource, throws when the key is missing, so both
                // placeholder keys must be reachable from the element.
                return element.FindResource(NullDataTemplate) as DataTemplate;
            }

            if (!domainObjectsRowViewModel.IsHostSiteVisible)
            {
                return element.FindResource(HiddenHostSiteDataTemplate) as DataTemplate;
            }

            return element.FindResource(NullDataTemplate) as DataTemplate;
        }

        /// <summary>
        /// The parameter is typed object, so == compares references: a distinct instance, even an
        /// equal one, is not treated as the host site.
        /// </summary>
        private static bool IsHostSiteDomainObject(object domainObject,
            DomainObjectsRowViewModel domainObjectsRowViewModel)
        {

            // ElementAtOrDefault covers both an empty DomainObjects and a null first entry, each
            // meaning no host site; the index below is reached only when a first element exists.
            if (domainObjectsRowViewModel.DomainObjects.ElementAtOrDefault(0) == null)
            {
                return false;
            }

            return domainObject == domainObjectsRowViewModel.DomainObjects[0];
        }
    }
}
