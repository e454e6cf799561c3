/*
 * Holds two feature flags with value semantics: Clone copies both, and two instances with the same
 * flags are equal and hash alike.
 */
using System;
using System.Xml.Serialization;

namespace Midarel.SCS.Entity
{
    public class CorrespondenceDefault : ICloneable, IEquatable<CorrespondenceDefault>
    {
        public bool AddressSearchEnabled { get; set; }
        public bool AvailableUnit { get; set; }

        public CorrespondenceDefault Clone()
        {
            return new CorrespondenceDefault { AddressSearchEnabled = this.AddressSearchEnabled, AvailableUnit = this.AvailableUnit };
        }
        
        private object CloneableClone()
        {
            return this.Clone();
        }

        /// <summary>
        /// The explicit interface member routes through the typed Clone, so both paths produce the
        /// same kind of copy.
        /// </summary>
        object ICloneable.Clone()
        {
            return this.CloneableClone();
        }

        public override bool Equals(object obj)
        {
            if (!(obj is CorrespondenceDefault)) return false;
            return this.Equals((CorrespondenceDefault)obj);
        }

        public bool Equals(CorrespondenceDefault other)
        {
            if (other == null) return false;
            return this.AddressSearchEnabled.Equals(other.AddressSearchEnabled) 
                  && this.AvailableUnit.Equals(other.AvailableUnit);
        }

        public override int GetHashCode()
        {
            // XORs the constant with each flag's hash. Equal flag pairs always give equal results,
            // e.g. true and false give 31^1^0 = 30.
            return 31 ^ this.AddressSearchEnabled.GetHashCode() ^ this.AvailableUnit.GetHashCode();
        }
    }
}
