// Stand-in for the Inventor application (a CAD system that can't be had here): the dispatch proxy
// through which it hands out every object, as COM does, and its table of running objects.
using System;
using System.Collections;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Runtime.CompilerServices;
using System.Runtime.Remoting;
using System.Runtime.Remoting.Activation;
using System.Runtime.Remoting.Messaging;
using System.Runtime.Remoting.Proxies;
using System.Runtime.Remoting.Services;
using System.Runtime.Serialization;

namespace InventorStandIn
{
    /// <summary>Base of the stand-in's objects; the programs only ever see them through a proxy.</summary>
    public abstract class InventorObject : MarshalByRefObject { }

    /// <summary>
    /// Answers any cast to an interface named like the object's class or one of its base classes
    /// (a leading underscore aside: _Document is Document), whichever program declares it, and
    /// forwards each call by member name to the plain object.
    /// </summary>
    public sealed class DispatchProxy : RealProxy, IRemotingTypeInfo
    {
        static readonly ConditionalWeakTable<object, DispatchProxy> proxies = new ConditionalWeakTable<object, DispatchProxy>();
        readonly object target;

        DispatchProxy(object target) : base(target.GetType())
        {
            this.target = target;
        }

        /// <summary>The one proxy of a stand-in object; other values pass unchanged.</summary>
        public static object Wrap(object value)
        {
            if (value is IEnumerator items) return Enumerate(items);
            if (!(value is MarshalByRefObject) || value.GetType().Assembly != typeof(DispatchProxy).Assembly
                || RemotingServices.IsTransparentProxy(value)) return value;
            return proxies.GetValue(value, v => new DispatchProxy(v)).GetTransparentProxy();
        }

        static IEnumerator Enumerate(IEnumerator items)
        {
            while (items.MoveNext()) yield return Wrap(items.Current);
        }

        /// <summary>The plain object behind a proxy; other values pass unchanged.</summary>
        public static object Unwrap(object value)
        {
            var proxy = RemotingServices.IsTransparentProxy(value) ? RemotingServices.GetRealProxy(value) as DispatchProxy : null;
            return proxy == null ? value : proxy.target;
        }

        /// <summary>Makes a ProgId class: the construction answers with the object's proxy.</summary>
        internal static MarshalByRefObject Construct(Type type)
        {
            var target = FormatterServices.GetUninitializedObject(type);
            var proxy = new DispatchProxy(target);
            proxies.Add(target, proxy);
            return (MarshalByRefObject)proxy.GetTransparentProxy();
        }

        public string TypeName { get; set; }

        public bool CanCastTo(Type fromType, object o)
        {
            if (fromType.IsInstanceOfType(target)) return true;
            string name = fromType.Name.TrimStart('_');
            for (var type = target.GetType(); type != null; type = type.BaseType)
                if (type.Name == name) return true;
            return false;
        }

        public override IMessage Invoke(IMessage msg)
        {
            var construction = msg as IConstructionCallMessage;
            if (construction != null)
            {
                target.GetType().GetConstructor(Type.EmptyTypes).Invoke(target, null);
                return EnterpriseServicesHelper.CreateConstructionReturnMessage(construction, (MarshalByRefObject)GetTransparentProxy());
            }
            var call = (IMethodCallMessage)msg;
            var args = (object[])call.Args.Clone();
            try
            {
                object result = Call(target, call.MethodName, args);
                var returnType = ((MethodInfo)call.MethodBase).ReturnType;
                if (result != null && (returnType.IsEnum || returnType.IsPrimitive)) result = Convert(result, returnType);
                return new ReturnMessage(Wrap(result), args.Select(Wrap).ToArray(), args.Length, call.LogicalCallContext, call);
            }
            catch (TargetInvocationException e)
            {
                return new ReturnMessage(e.InnerException, call);
            }
            catch (Exception e)
            {
                return new ReturnMessage(e, call);
            }
        }

        /// <summary>
        /// Calls the public member of that name whose parameters take the arguments best. Proxies
        /// are unwrapped, a missing optional argument takes the parameter's default, enums and
        /// numbers are converted by value; ByRef arguments come back in args.
        /// </summary>
        static object Call(object target, string name, object[] args)
        {
            MethodInfo best = null;
            object[] bestArgs = null;
            int bestScore = -1;
            foreach (var method in target.GetType().GetMethods().Where(m => m.Name == name))
            {
                var parameters = method.GetParameters();
                if (parameters.Length < args.Length || parameters.Skip(args.Length).Any(p => !p.IsOptional)) continue;
                var converted = new object[parameters.Length];
                int score = 0;
                for (int i = 0; i < parameters.Length && score >= 0; i++)
                {
                    var type = parameters[i].ParameterType;
                    if (type.IsByRef) type = type.GetElementType();
                    object arg = i < args.Length ? Unwrap(args[i]) : Missing.Value;
                    if (arg == Missing.Value || arg == null)
                        converted[i] = arg == null ? null : parameters[i].IsOptional ? parameters[i].DefaultValue : null;
                    else if (type.IsInstanceOfType(arg))
                    {
                        converted[i] = arg;
                        score += 2;
                    }
                    else if (arg is IConvertible && (type.IsEnum || type.IsPrimitive || type == typeof(string)))
                    {
                        converted[i] = Convert(arg, type);
                        score += 1;
                    }
                    else score = -1;
                }
                if (score > bestScore)
                {
                    best = method;
                    bestArgs = converted;
                    bestScore = score;
                }
            }
            if (best == null) throw new MissingMemberException(target.GetType().Name, name);
            object result = best.Invoke(target, bestArgs);
            for (int i = 0; i < args.Length; i++) args[i] = bestArgs[i];
            return result;
        }

        static object Convert(object value, Type type)
        {
            if (type.IsEnum) return Enum.ToObject(type, System.Convert.ToInt64(value));
            return System.Convert.ChangeType(value, type);
        }
    }

    /// <summary>Makes the class it marks through DispatchProxy, for CreateObject.</summary>
    [AttributeUsage(AttributeTargets.Class)]
    public sealed class ComObjectAttribute : ProxyAttribute
    {
        public override MarshalByRefObject CreateInstance(Type serverType)
        {
            return DispatchProxy.Construct(serverType);
        }
    }

    /// <summary>
    /// The running objects: the stand-in's application enters when it is made. When none runs and
    /// INVENTOR_STANDIN_DOCUMENTS names stand-in documents (separated by the path separator),
    /// an application starts with them open, the last one active, as a user's running Inventor.
    /// </summary>
    public static class RunningObjects
    {
        static readonly Dictionary<string, object> running = new Dictionary<string, object>();

        internal static void Enter(string progId, object obj)
        {
            running[progId] = obj;
        }

        internal static void Leave(object obj)
        {
            foreach (var progId in running.Where(r => r.Value == obj).Select(r => r.Key).ToList()) running.Remove(progId);
        }

        /// <summary>The running object's proxy, or null when none of that ProgId runs.</summary>
        public static object Get(string progId)
        {
            object obj;
            if (!running.TryGetValue(progId, out obj) && progId == Application.ProgId)
            {
                string documents = Environment.GetEnvironmentVariable("INVENTOR_STANDIN_DOCUMENTS");
                if (string.IsNullOrEmpty(documents)) return null;
                var app = (Application)DispatchProxy.Unwrap(Activator.CreateInstance(typeof(Application)));
                foreach (string path in documents.Split(Path.PathSeparator)) app.Documents.Open(path);
                obj = app;
            }
            return obj == null ? null : DispatchProxy.Wrap(obj);
        }
    }
}
