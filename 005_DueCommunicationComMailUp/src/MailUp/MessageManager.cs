using System;

namespace Due.Communication.MailUp {

  public class MessageManager : ServiceManager {

    /// <summary>Sends a message to the list, or to the recipients (separated by ';' or ',') where given; returns the delivery id.</summary>
    public int Send(string accessToken, int listId, string from, string subject, string content, string recipients) {
      var response = Call("Send", new { accessToken, listId, from, subject, content, recipients });
      return Convert.ToInt32(response["deliveryId"]);
    }

    public DeliveryReport GetDeliveryReport(string accessToken, int deliveryId) {
      var response = Call("GetDeliveryReport", new { accessToken, deliveryId });
      return new DeliveryReport {
        DeliveryId = Convert.ToInt32(response["deliveryId"]),
        Status = (DeliveryStatus)Enum.Parse(typeof(DeliveryStatus), (string)response["status"]),
        Recipients = Convert.ToInt32(response["recipients"])
      };
    }

  }

}
