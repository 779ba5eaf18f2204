/*
 * Switches the device's menu card to a named schema taken from the MenuCard component's loader. It
 * runs the channel macro for that schema if there is one, and otherwise initializes the keyboard
 * from the schema's value.
 */
using System;
using System.Collections;

using EldaTor;

using Due.OrderMan.Core;

using Due.OrderMan.Max.Implementors.Rendering.Comanda;

namespace Due.OrderMan.Max.Implementors.Rendering.MenuCard
{
	public sealed class RalvaRioMenuCardSurfaceHandler : RalvaRioCommandBase
	{
		public RalvaRioMenuCardSurfaceHandler() : base()
		{
		}

        public override bool Execute(Due_OrderManDevice device, string msg, Hashtable parameters)
		{
			base.Execute(device, msg, parameters);

            // A missing schema key is rejected before the cast.
            if (!parameters.ContainsKey("schema"))
                throw new ArgumentException("Cannot set the menucard without a valid schema");

		    string schema = (string) parameters["schema"];
			Execute(device, schema);
			return true;
		}

        public void Execute(Due_OrderManDevice device, string schemaName)
        {
            RalvaRioMenuCardLoad loader = (RalvaRioMenuCardLoad)OrderManManagerMax.Components["MenuCard"].Loader;
            Due_OrderManMenuCardSchemaCommandLoader schema = loader.SchemaCommands[schemaName];
            // The device records the active schema name, so asking again for the same schema sends
            // nothing to the channel or display.
            if (schemaName != device.MenuCardSchemaName)
            {
                if (Channel.HasMacro(device, schema))
                    Channel.RunMacro(device, schema);
                else
                    Display.InitKeyboard(schema.Value);

                device.MenuCardSchemaName = schemaName;
            }
        }
	}
}
