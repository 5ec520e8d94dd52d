/*
 * Creates service operation objects by class name through ReflectionHelper. It finds the business
 * assembly for the class, loads it, and instantiates the type named "{root
 * namespace}.ServiceOperations.{class}". GetServiceOpManagerInstance casts that object to
 * IServiceOperationManager and yields null when the class does not implement it.
 */
using System;
using System.Reflection;
using Milerel.DataServices.Common.Interfaces;
using Milerel.DataServices.Common.Helpers;

namespace Milerel.DataServices.Common.Factories
{
    public class MilerelServiceOperationFactory
    {
        public static IServiceOperationManager GetServiceOpManagerInstance(string SvcOpMgrName)
        {          
            return GetServiceOpClassInstance(SvcOpMgrName) as IServiceOperationManager;              
        }

        public static bool IsClassDefinedInAnyAssembly(string ClassName)
        {          
            return ReflectionHelper.IsClassDefinedInAnyAssembly(ClassName);               
        }
        public static object GetServiceOpClassInstance(string ClassName)
        {
            var assemblyName = ReflectionHelper.GetBusinessAssemblyNameForClass(ClassName);
            var assemblyObj = ReflectionHelper.GetBusinessAssembly(assemblyName);
            if (assemblyObj == null)
                throw new Exception(string.Format("Assembly not found: {0}", assemblyName));

            // The root namespace is looked up separately from the assembly name; for example, root
            // "R" and class "C" give the type name "R.ServiceOperations.C".
            var rootNamespace = ReflectionHelper.GetBusinessRootNamespaceForClass(ClassName);

            object instance = assemblyObj.CreateInstance(string.Format("{0}.ServiceOperations.{1}", rootNamespace, ClassName));
            // CreateInstance returns null when the type is not in that assembly, and that case is
            // reported here with the class and assembly names.
            if (instance == null)
                throw new Exception(string.Format("Could not find Service Operation class '{0}' in {1}", ClassName, assemblyName));
            return instance;
        }
    }
}
