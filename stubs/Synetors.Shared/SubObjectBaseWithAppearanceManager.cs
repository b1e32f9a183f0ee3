// Stand-in for the Synetors UI toolkit's base types for sub-objects with appearances (the real toolkit is not available).
// Only what the radial-menu library's ToolSettings calls is here; appearances are kept, not drawn.
namespace Synetors.Win
{
    using System;
    using System.Runtime.Serialization;

    public enum UIElementBorderStyle
    {
        Default,
        None,
        Solid
    }

    public enum DefaultableBoolean
    {
        Default,
        True,
        False
    }

    /// <summary>The owner's shared appearances; a sub-object is handed it on creation or by Initialize.</summary>
    public class AppearancesCollection
    {
    }

    /// <summary>One appearance per slot; a slot's appearance is created on first read.</summary>
    public class AppearanceManager
    {
        private readonly AppearanceBase[] slots;

        internal AppearanceManager(int slotCount)
        {
            this.slots = new AppearanceBase[slotCount];
        }

        public AppearanceBase GetAppearance(int slot)
        {
            return this.slots[slot] ?? (this.slots[slot] = new Appearance());
        }

        public void SetAppearance(int slot, AppearanceBase appearance)
        {
            this.slots[slot] = appearance;
        }

        public bool HasAppearance(int slot)
        {
            return this.slots[slot] != null;
        }

        /// <summary>True when the slot holds an appearance with an image or a colour set.</summary>
        public bool ShouldSerializeAppearance(int slot)
        {
            AppearanceBase appearance = this.slots[slot];
            return appearance != null && (appearance.Image != null || !appearance.ForeColor.IsEmpty);
        }

        public void ResetAppearance(int slot)
        {
            this.slots[slot] = null;
        }
    }

    /// <summary>
    /// Base of a sub-object whose appearance slots are named by AppearanceManagerPropIds (slot i is
    /// id i). It saves and restores those appearances under the ids' names and raises
    /// SubObjectPropChanged with the id of a changed property.
    /// </summary>
    [Serializable]
    public abstract class SubObjectBaseWithAppearanceManager : ISerializable, IDisposable
    {
        private AppearancesCollection appearances;
        private AppearanceManager appearanceManager;

        public event Action<Enum> SubObjectPropChanged;

        protected SubObjectBaseWithAppearanceManager(AppearancesCollection appearances)
        {
            this.Initialize(appearances);
        }

        protected SubObjectBaseWithAppearanceManager(SerializationInfo info, StreamingContext context)
        {
            Enum[] ids = this.AppearanceManagerPropIds;
            foreach (SerializationEntry entry in info)
            {
                int slot = Array.FindIndex(ids, id => id.ToString() == entry.Name);
                if (slot >= 0)
                {
                    this.AppearanceManager.SetAppearance(slot, (AppearanceBase)entry.Value);
                }
            }
        }

        protected abstract Enum[] AppearanceManagerPropIds { get; }

        protected AppearanceManager AppearanceManager
        {
            get { return this.appearanceManager ?? (this.appearanceManager = new AppearanceManager(this.AppearanceManagerPropIds.Length)); }
        }

        protected void Initialize(AppearancesCollection appearances)
        {
            this.appearances = appearances;
        }

        protected void NotifyPropChange(Enum propId)
        {
            this.SubObjectPropChanged?.Invoke(propId);
        }

        public virtual bool ShouldSerialize()
        {
            for (int slot = 0; slot < this.AppearanceManagerPropIds.Length; slot++)
            {
                if (this.AppearanceManager.ShouldSerializeAppearance(slot))
                {
                    return true;
                }
            }
            return false;
        }

        public virtual void Reset()
        {
            for (int slot = 0; slot < this.AppearanceManagerPropIds.Length; slot++)
            {
                this.AppearanceManager.ResetAppearance(slot);
            }
        }

        public virtual void Dispose()
        {
            this.SubObjectPropChanged = null;
            this.appearanceManager = null;
            this.appearances = null;
        }

        void ISerializable.GetObjectData(SerializationInfo info, StreamingContext context)
        {
            this.GetObjectData(info, context);
        }

        protected virtual void GetObjectData(SerializationInfo info, StreamingContext context)
        {
            Enum[] ids = this.AppearanceManagerPropIds;
            for (int slot = 0; slot < ids.Length; slot++)
            {
                if (this.AppearanceManager.ShouldSerializeAppearance(slot))
                {
                    info.AddValue(ids[slot].ToString(), this.AppearanceManager.GetAppearance(slot));
                }
            }
        }
    }
}
