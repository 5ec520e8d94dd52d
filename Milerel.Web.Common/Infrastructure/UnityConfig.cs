using System;
using Unity;
using Unity.Configuration;

namespace Milerel.Web.Common.Infrastructure {

  /// <summary>
  /// Holds one application-wide container, built on first use.
  /// </summary>
  public class UnityConfig {
  
    /// <summary>
    /// Lazy defaults to thread-safe initialization, so config is loaded and types registered
    /// exactly once, even under concurrent first calls.
    /// </summary>
    private static Lazy<IUnityContainer> container = new Lazy<IUnityContainer>(() => {
      var container = new UnityContainer();
      // Reads the unity section from the application configuration; code registrations in
      // RegisterTypes are applied after it.
      container.LoadConfiguration();
      RegisterTypes(container);
      return container;
    });

    /// <summary>
    /// Gets the configured Unity container.
    /// </summary>
    /// <returns></returns>
    public static IUnityContainer GetConfiguredContainer() {
      return container.Value;
    }

    /// <summary>
    /// Helper method that wraps Unity Resolve.
    /// </summary>
    /// <typeparam name="T"></typeparam>
    /// <returns></returns>
    public static T GetInstance<T>() {
      return GetConfiguredContainer().Resolve<T>();
    }

    /// <summary>
    /// register type mappings with the Unity container.
    /// the mapping can also be defined via code in Global.asax - Application_Start()
    /// </summary>
    /// <param name="container">Unity container object reference</param>
    public static void RegisterTypes(IUnityContainer container) { }
  }
}
