/*
 * Caches one Unit wrapper per unit type and concrete unit, so that equal requests share one
 * instance. Each closed type Unit<T> has its own static cache, guarded by a lock because
 * Dictionary does not support concurrent writes.
 */
using System;
using System.Collections.Generic;
using GalviNor.Common.Units;
using UnitType = GalviNor.Common.Units.enumUnitType;

namespace GalviNor.Common.Presentation
{
    public sealed class Unit< T> where T : IUnit
    {
        private readonly T _ConcreteUnit;
        private static readonly Dictionary<string, Unit < T>> Instances = new Dictionary<string, Unit < T>>();
        private static readonly object Lock = new object();
        private readonly UnitType _Type;

        public T ConcreteUnit
        {
            get { return _ConcreteUnit; }
        }

        public UnitType Type
        {
            get { return _Type; }
        }

        private Unit(UnitType type, T concreteUnit)
        {
            if (concreteUnit == null)
            {
                throw new ArgumentNullException("concreteUnit");
            }

            _ConcreteUnit = concreteUnit;
            _Type = type;
        }

        public static Unit< T> GetInstance(UnitType type, T concreteUnit)
        {
            if (concreteUnit == null)
            {
                throw new ArgumentNullException("concreteUnit");
            }

            // The key joins the type name and the concrete unit's ToString text, so two distinct
            // unit objects with the same text map to one entry, and the first one stored is
            // returned for both.
            var key = type.ToString() + concreteUnit.ToString();

            lock (Lock)
            {
                if (!Unit<T>.Instances.ContainsKey(key))
                {
                    Unit<T>.Instances.Add(key, new Unit< T>(type, concreteUnit));
                }

                // The read is made under the lock too, so that it never meets another thread's add.
                return Unit<T>.Instances[key];
            }
        }

        public override string ToString()
        {
            return ConcreteUnit.ToString();
        }
    }
}
