/*
 * Holds one shared instance of each service in a process-wide singleton. Load must run before Get,
 * which returns the first registered object assignable to the requested type, or null.
 */
using System.Collections.Generic;
using System.Linq;
using LandaNia;

namespace DalsaTia.Services
{
    /// <summary>
    /// Service de gestion de l'instanciation des services pour IOC-pattern
    /// </summary>
    public class IocService
    {
        public static IocService Instance { get; } = new IocService();
        private readonly List<object> _services = new();

        private IocService()
        {
        }

        public void Load()
        {
            var luaService = new LuaService(new LuaRepository());
            var hygrogeniusService = new HygrogeniusService();
            var inputOutputService = new InputOutputService();
            
            // CalculService receives the same LuaService and HygrogeniusService instances that Get
            // later returns.
            var calculService = new CalculService(luaService, hygrogeniusService);

            _services.Add(luaService);
            _services.Add(hygrogeniusService);
            _services.Add(inputOutputService);

            _services.Add(calculService);
        }

        public T Get<T>() where T : class
        {
            // Calling Load again appends new instances, but Get keeps returning the earliest
            // registered match.
            return _services.OfType<T>().FirstOrDefault();
        }
    }
}
