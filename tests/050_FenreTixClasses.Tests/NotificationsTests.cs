using System.Xml;
using FenreTix.Classes.Codes;
using FenreTix.Classes.DesignPatterns.Observer;
using FenreTix.Classes.Notifications;
using FenreTix.Classes.Services;
using FenreTix.Classes.Xml;
using Xunit;

// the notifications service and the observer rules it dispatches by
public class NotificationsTests
{
    [Fact]
    public void NotificationsServiceGetsItsCodeBackFromItsXml()
    {
        var service = new MITEBEX_NotificationsService(new MITEBEX_RootService());
        service.Code = new MITEBEX_StringCode("notifications");
        var dom = new XmlDocument();
        dom.LoadXml(service.ToXmlString(MITEBEX_EncodingXml.UTF8));

        var back = new MITEBEX_NotificationsService(new MITEBEX_RootService());
        back.FromXmlNode(dom.DocumentElement);
        Assert.Equal("notifications", back.Code.Value);
    }

    [Fact]
    public void RulesAreFoundByAnEqualCodeOfAnotherInstance()
    {
        var rules = new MITEBEX_ObserverNotificationRulesList();
        rules.Add(new MITEBEX_ObserverNotificationRule(new MITEBEX_StringCode("orders"), new MITEBEX_StringCode("kitchen"), ".*"));
        Assert.Single(rules.GetBySourceTarget(new MITEBEX_StringCode("orders")));
        Assert.Single(rules.GetByDestinationTarget(new MITEBEX_StringCode("kitchen")));
        Assert.Equal(rules[0].SourceTarget, new MITEBEX_ObserverNotificationTarget(new MITEBEX_StringCode("orders"), null));
    }
}
