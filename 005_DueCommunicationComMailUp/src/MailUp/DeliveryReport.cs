namespace Due.Communication.MailUp {

  public enum DeliveryStatus {
    Queued,
    Sent
  }

  public class DeliveryReport {

    public int DeliveryId { get; set; }

    public DeliveryStatus Status { get; set; }

    public int Recipients { get; set; }

  }

}
