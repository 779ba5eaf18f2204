/*
 * Load step of the order-move screen: it runs the base setup and renders the load message, with no
 * list or state work of its own.
 */
using System.Collections;
using System.Data.Objects;
using Due.OrderMan.Core;

namespace Due.OrderMan.Max.Implementors.Rendering.SpostaComanda {
  public sealed class RalvaRioSpostaComandaGUILoad : RalvaRioSpostaComandaGUIBase {
    public RalvaRioSpostaComandaGUILoad () { }

    public override bool Execute (Due_OrderManDevice device, string msg, Hashtable parameters) {
      base.Execute(device, msg, parameters);
      RenderLoadMessage(device, msg);
      return true;
    }
  }
}
