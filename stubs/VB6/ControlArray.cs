// Stand-in for the control arrays of Microsoft.VisualBasic.Compatibility.VB6 (BaseControlArray,
// BaseOcxArray, LabelArray): controls kept by Short index, events hooked when the index is set.
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Runtime.CompilerServices;
using System.Windows.Forms;

namespace Microsoft.VisualBasic.Compatibility.VB6
{
    public abstract class BaseControlArray : Component, ISupportInitialize
    {
        readonly SortedDictionary<short, object> items = new SortedDictionary<short, object>();
        readonly Dictionary<object, short> indices = new Dictionary<object, short>();
        bool initializing;

        protected BaseControlArray() { }
        protected BaseControlArray(IContainer Container) { Container?.Add(this); }

        protected abstract Type GetControlInstanceType();
        // A derived array adds its own handlers after calling this.
        protected virtual void HookUpControlEvents(object o) { }

        protected object BaseGetItem(short Index) { object o; items.TryGetValue(Index, out o); return o; }
        protected short BaseGetIndex(object o) { short i; return indices.TryGetValue(o, out i) ? i : (short)-1; }
        protected bool BaseCanExtend(object target) { return GetControlInstanceType().IsInstanceOfType(target); }
        protected bool BaseShouldSerializeIndex(object o) { return indices.ContainsKey(o); }
        protected void BaseResetIndex(object o)
        {
            short i;
            if (indices.TryGetValue(o, out i)) { indices.Remove(o); items.Remove(i); }
        }
        protected void BaseSetIndex(object o, short Index, bool fIsOcx = false)
        {
            BaseResetIndex(o);
            items[Index] = o;
            indices[o] = Index;
            if (!initializing) HookUpControlEvents(o);
        }

        void ISupportInitialize.BeginInit() { initializing = true; }
        void ISupportInitialize.EndInit()
        {
            if (!initializing) return;
            initializing = false;
            foreach (var o in items.Values) HookUpControlEvents(o);
        }
    }

    public abstract class BaseOcxArray : BaseControlArray
    {
        protected BaseOcxArray() { }
        protected BaseOcxArray(IContainer Container) : base(Container) { }
    }

    [ProvideProperty("Index", typeof(Label))]
    public class LabelArray : BaseControlArray, IExtenderProvider
    {
        public LabelArray() { }
        public LabelArray(IContainer Container) : base(Container) { }
        public bool CanExtend(object target) { return BaseCanExtend(target); }
        public short GetIndex(Label o) { return BaseGetIndex(o); }
        public void SetIndex(Label o, short Index) { BaseSetIndex(o, Index); }
        [IndexerName("Item")]
        public Label this[short Index] { get { return (Label)BaseGetItem(Index); } }
        protected override Type GetControlInstanceType() { return typeof(Label); }
    }
}
