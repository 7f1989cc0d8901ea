using System;
using System.ComponentModel;

namespace BRILAVEL.GENNECT.One.Gui.Winforms.Panel
{
    /// <summary>
    /// Type description provider that lets the designer open an abstract control: the abstract
    /// type TAbstract is described and created as its concrete base TBase.
    /// </summary>
    public class AbstractControlTypeDescriptionProvider<TAbstract, TBase> : TypeDescriptionProvider
    {
        public AbstractControlTypeDescriptionProvider()
            : base(TypeDescriptor.GetProvider(typeof(TAbstract)))
        {
        }

        public override Type GetReflectionType(Type objectType, object instance)
        {
            if (objectType == typeof(TAbstract))
            {
                return typeof(TBase);
            }
            return base.GetReflectionType(objectType, instance);
        }

        public override object CreateInstance(IServiceProvider provider, Type objectType, Type[] argTypes, object[] args)
        {
            if (objectType == typeof(TAbstract))
            {
                objectType = typeof(TBase);
            }
            return base.CreateInstance(provider, objectType, argTypes, args);
        }
    }
}
