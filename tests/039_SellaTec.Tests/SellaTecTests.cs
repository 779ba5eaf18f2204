using System;
using System.Web.Script.Serialization;
using SellaTec;
using Xunit;

public class SellaTecTests
{
    // A caller's notification factory, as the contract asks: both sends answer a ResultNotification.
    private sealed class Factory : IFactoryNotification
    {
        public string Slug { get; set; }
        public string Salt { get; set; }

        public ResultNotification sendGlobalBatchNotification(string Message, DateTime data)
        {
            return new ResultNotification { message = Message, salt = Salt, success = true };
        }

        public ResultNotification sendUserBatchNotification(string Message, DateTime data, string userId_Email)
        {
            return new ResultNotification { message = Message + " -> " + userId_Email, salt = Salt, success = userId_Email.Contains("@") };
        }
    }

    [Fact]
    public void NotificationResultsReachTheCallerThroughItsComInterface()
    {
        IFactoryNotification factory = new Factory { Slug = "due", Salt = "s1" };

        IResultNotification result = factory.sendUserBatchNotification("Ordine pronto", DateTime.Today, "cliente@x.it");

        Assert.True(result.success);
        Assert.Equal("s1", result.salt);
        Assert.Equal("Ordine pronto -> cliente@x.it", result.message);
    }

    [Fact]
    public void AUserRecordTravelsAsJsonUnderTheApisFieldNames()
    {
        var json = new JavaScriptSerializer();

        var user = json.Deserialize<Users>("{\"id\":7,\"email\":\"a@b.it\",\"isActive\":true,\"fbId\":\"99\",\"zip\":\"20100\"}");
        string back = json.Serialize(user);

        Assert.Equal(7, user.id);
        Assert.True(user.isActive);
        Assert.Equal("99", user.fbId);
        Assert.Contains("\"email\":\"a@b.it\"", back);
        Assert.Contains("\"zip\":\"20100\"", back);
    }
}
