// Stand-in for the COM dispatch binding of the native Sketch control: the control hands out its
// objects as IDispatch, and callers cast them to the SKETCHLib interfaces. Here a transparent proxy
// gives a managed model object any such interface and calls the model's member of the same name.
using System;
using System.Reflection;
using System.Runtime.Remoting;
using System.Runtime.Remoting.Messaging;
using System.Runtime.Remoting.Proxies;

namespace Sketch
{
    public class Dispatch : RealProxy, IRemotingTypeInfo
    {
        private readonly object _target;

        private Dispatch(object target) : base(typeof(MarshalByRefObject))
        {
            _target = target;
        }

        /// <summary>The object as the control returns it; null stays null.</summary>
        public static object Wrap(object target)
        {
            return target == null ? null : new Dispatch(target).GetTransparentProxy();
        }

        /// <summary>The model object behind a wrapped object.</summary>
        public static object Unwrap(object wrapped)
        {
            return RemotingServices.IsTransparentProxy(wrapped) ? ((Dispatch)RemotingServices.GetRealProxy(wrapped))._target : wrapped;
        }

        public string TypeName
        {
            get { return _target.GetType().FullName; }
            set { }
        }

        public bool CanCastTo(Type fromType, object o)
        {
            return fromType.IsInterface;
        }

        public override IMessage Invoke(IMessage msg)
        {
            var call = (IMethodCallMessage)msg;
            Type[] types = Array.ConvertAll(call.MethodBase.GetParameters(), p => p.ParameterType);
            MethodInfo method = _target.GetType().GetMethod(call.MethodName, BindingFlags.Public | BindingFlags.Instance, null, types, null);
            if (method == null)
            {
                return new ReturnMessage(new NotSupportedException("The Sketch stand-in has no " + call.MethodBase.DeclaringType.Name + "." + call.MethodName), call);
            }
            try
            {
                return new ReturnMessage(method.Invoke(_target, call.Args), null, 0, call.LogicalCallContext, call);
            }
            catch (TargetInvocationException e)
            {
                return new ReturnMessage(e.InnerException, call);
            }
        }
    }
}
