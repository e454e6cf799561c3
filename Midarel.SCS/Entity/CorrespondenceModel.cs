/*
 * A model entry: system type, model name, target server type, default settings, and the connection
 * methods that use an encrypted connection. Clone returns a copy with its own
 * CorrespondenceDefault, so callers can change the copy's defaults without touching the original.
 */
using System;

namespace Midarel.SCS.Entity
{
    public class CorrespondenceModel : ICloneable
    {
        public CorrespondenceModel()
        {
            DefaultSetting = new CorrespondenceDefault();
        }

        public int No { get; set; }
        public SystemTypes SystemType { get; set; }
        public string ModelName { get; set; }
        public bool DefaultModel { get; set; }
        public ServerTypes TargetServerType { get; set; }
        public CorrespondenceDefault DefaultSetting { get; set; }

        /// <summary>
        /// 暗号化接続（SFTP/SSH）を使う接続方式です。
        /// </summary>
        public ConnectionMethodType ConnectionSSL { get; set; }

        public bool IsConnectionSSL(ConnectionMethodType method)
        {
            // Bitwise test: true when any flag of method is also set in ConnectionSSL.
            return (this.ConnectionSSL & method) != ConnectionMethodType.None;
        }

        public CorrespondenceModel Clone()
        {
            CorrespondenceModel entity = (CorrespondenceModel)this.MemberwiseClone();
            // MemberwiseClone shares references, so DefaultSetting is cloned separately to keep
            // the two entities apart.
            entity.DefaultSetting = this.DefaultSetting.Clone();
            return entity;
        }

        object ICloneable.Clone()
        {
            return this.Clone();
        }
    }
}
