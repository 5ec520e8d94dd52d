using System;
using System.Reflection;
using Milerel.DataServices.Common.Interfaces;
using Milerel.DataServices.Common.MilerelAPIIntegration;
using Milerel.DataServices.Common.Helpers;

namespace Milerel.DataServices.Common.Factories
{
    /// <summary>
    /// A factory to handle all Business object creation by naming convenction
    /// </summary>
    public class MilerelEntityFactory
    {
        /// <summary>
        /// Gets the entity manager instance.
        /// </summary>
        /// <param name="pluralizedTypeName">Name of the pluralized type.</param>
        /// <returns></returns>
        public static IEntityManager GetEntityManagerInstance(string pluralizedTypeName)
        {
            var assemblyName = ReflectionHelper.GetBusinessAssemblyNameForClass(pluralizedTypeName + "EntityManager");
            var assemblyObj = ReflectionHelper.GetBusinessAssembly(assemblyName);
            if (assemblyObj == null)
                throw new Exception(string.Format("Assembly not found: {0}",assemblyName));
                  
            object instance = assemblyObj.CreateInstance(string.Format("{0}.Entities.{1}EntityManager", assemblyName, pluralizedTypeName));
            if (instance == null)
                throw new Exception(string.Format("Could not find EntityManager for type {0} in {1}", pluralizedTypeName, assemblyName));
            return instance as IEntityManager;
        }
    }
}
