/*
 * A collection of correspondence models that supports element-wise cloning and linear lookups by
 * system type, number and default flag. Each single-item lookup returns the first match in
 * enumeration order, or null when none matches.
 */
using System;
using System.Xml.Serialization;
using System.Collections;
using System.Collections.Generic;

using PSC.Framework.Collections;

namespace Midarel.SCS.Entity
{
    public class CorrespondenceModelCollection : GenericCollection<CorrespondenceModel>, ICloneable
    {
        #region ICloneable メンバ

        /// <summary>
        /// Builds a new collection whose elements are the results of each element's own Clone.
        /// </summary>
        public CorrespondenceModelCollection Clone()
        {
            return (CorrespondenceModelCollection)CloneableClone();
        }

        private object CloneableClone()
        {
            CorrespondenceModelCollection entity = new CorrespondenceModelCollection();
            foreach (CorrespondenceModel cor in this)
            {
                entity.Add(cor.Clone());
            }
            return entity;
        }

        /// <summary>
        /// The ICloneable path shares the same copying code as the typed Clone.
        /// </summary>
        object ICloneable.Clone()
        {
            return this.CloneableClone();
        }

        #endregion ICloneable メンバ

        public IList ToList()
        {
            return List;
        }


        /// <summary>
        /// A model matches only when both the system type and the number agree; later duplicates
        /// are never returned.
        /// </summary>
        public CorrespondenceModel GetCorrespondenceModel(SystemTypes systemType , int no)
        {
            foreach (CorrespondenceModel entity in this)
            {
                if (entity.SystemType == systemType && entity.No == no)
                {
                    return entity;
                }
            }
            return null;
        }

        /// <summary>
        /// The result holds the same element instances rather than copies, and it is empty rather
        /// than null when nothing matches.
        /// </summary>
        public CorrespondenceModelCollection GetCorrespondenceModelCollection(SystemTypes systemType)
        {
            CorrespondenceModelCollection collection = new CorrespondenceModelCollection();
            foreach (CorrespondenceModel entity in this)
            {
                if (entity.SystemType == systemType)
                {
                    collection.Add(entity);
                }
            }
            return collection;
        }

        /// <summary>
        /// Ignores system type and returns the first default model in the whole collection.
        /// </summary>
        public CorrespondenceModel GetDefaultModel()
        {
            foreach (CorrespondenceModel entity in this)
            {
                if (entity.DefaultModel == true)
                {
                    return entity;
                }
            }
            return null;
        }

        public CorrespondenceModel GetDefaultModel(SystemTypes systemType)
        {
            foreach (CorrespondenceModel entity in this)
            {
                if (entity.SystemType == systemType && entity.DefaultModel == true)
                {
                    return entity;
                }
            }
            return null;
        }
    }
}
