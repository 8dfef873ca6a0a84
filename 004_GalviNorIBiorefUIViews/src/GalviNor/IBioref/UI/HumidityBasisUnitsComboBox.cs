/*
 * Dependency-property state for choosing a humidity basis: the selected basis, a list of basis and
 * name pairs, and a localized caption kept in step with the basis. Changing HumidityBasis runs
 * OnHumidityBasisChanged, which rebuilds the caption and, through the HumidityBasisDisplayedName
 * setter, raises PropertyChanged so bindings to the caption refresh.
 */
using GalviNor.IBioref.ClientModel.DomainObjects.Enums;
using GalviNor.IBioref.CultureManagement;
using GalviNor.IBioref.UI.Views;
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Runtime.CompilerServices;
using System.Windows;

namespace GalviNor.IBioref.UI
{
    public class HumidityBasisUnitsComboBox : MeasurementSystem, INotifyPropertyChanged
    {
        public static readonly DependencyProperty HumidityBasisProperty = DependencyProperty.Register(
                "HumidityBasis", typeof(HumidityBasis), typeof(HumidityBasisUnitsComboBox),
                new UIPropertyMetadata(HumidityBasis.WetTest, OnHumidityBasisChanged));

        /// <summary>
        /// Defaults to null and has no change callback, so callers supply the pairs, and replacing
        /// them leaves the caption as it is.
        /// </summary>
        public static readonly DependencyProperty HumidityBasesProperty = DependencyProperty.Register(
                "HumidityBases", typeof(IEnumerable<KeyValuePair<HumidityBasis, string>>),
                typeof(HumidityBasisUnitsComboBox),
                new UIPropertyMetadata(null));

        /// <summary>
        /// Built from WetTest to match HumidityBasisProperty's default, because the change callback
        /// does not run for a default value; without this the caption would stay null until the
        /// basis first changes.
        /// </summary>
        private string _HumidityBasisDisplayedName = string.Format(ResourceManagerService.GetResourceString("GenericResource", "Editor_OnHumidityBasis"), HumidityBasis.WetTest.GetDisplayName().ToLower());

        public event PropertyChangedEventHandler PropertyChanged;

        public HumidityBasis HumidityBasis
        {
            get
            {
                return (HumidityBasis)GetValue(HumidityBasisProperty); ;
            }
            set
            {
                SetValue(HumidityBasisProperty, value);
            }
        }

        public string HumidityBasisDisplayedName
        {
            get
            {
                return _HumidityBasisDisplayedName;
            }
            set
            {
                _HumidityBasisDisplayedName = value;
                // CallerMemberName passes "HumidityBasisDisplayedName" as the changed property's
                // name.
                OnPropertyChanged();
            }
        }

        public IEnumerable<KeyValuePair<HumidityBasis, string>> HumidityBases
        {
            get
            {
                return (IEnumerable<KeyValuePair<HumidityBasis, string>>)GetValue(HumidityBasesProperty);
            }
            set
            {
                SetValue(HumidityBasesProperty, value);
            }
        }

        protected virtual void OnPropertyChanged([CallerMemberName] string propertyName = null)
        {
            PropertyChanged?.Invoke(this, new PropertyChangedEventArgs(propertyName));
        }

        private static void OnHumidityBasisChanged(DependencyObject d, DependencyPropertyChangedEventArgs e)
        {
            HumidityBasisUnitsComboBox humidityBasisUnitsComboBox = d as HumidityBasisUnitsComboBox;

            if (humidityBasisUnitsComboBox == null)
            {
                return;
            }

            // Reads the new value through the HumidityBasis getter, which already returns it here,
            // and lowercases its display name before filling the Editor_OnHumidityBasis template,
            // the same way the field's initial value is built.
            humidityBasisUnitsComboBox.HumidityBasisDisplayedName = string.Format(ResourceManagerService.GetResourceString("GenericResource", "Editor_OnHumidityBasis"), humidityBasisUnitsComboBox.HumidityBasis.GetDisplayName().ToLower());
        }
    }
}
