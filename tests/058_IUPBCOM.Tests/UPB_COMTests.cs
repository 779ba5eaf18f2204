using System;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using Xunit;

// Drives the voucher dialog under Xvfb: a timer started before ShowForm acts on the open dialog.
// The terminal stand-in keeps every voucher of the test process: each test uses its own serials.
public class UPB_COMTests
{
    static bool ShowAndDrive(UPB_COM.UPB_COM com, double conto, int receipt, Action<Form> drive)
    {
        Exception error = null;
        var timer = new Timer { Interval = 100 };
        timer.Tick += (s, e) =>
        {
            Form form = Application.OpenForms.Cast<Form>().FirstOrDefault(f => f.Text == "Buoni pasto" && f.Visible);
            if (form == null) return;
            timer.Stop();
            try { drive(form); }
            catch (Exception ex) { error = ex; form.Close(); }
        };
        timer.Start();
        bool result = com.ShowForm(conto, receipt, 7);
        timer.Dispose();
        if (error != null) throw error;
        return result;
    }

    static void Read(Form form, string code)
    {
        form.Controls.Find("txtCodice", true)[0].Text = code;
        ((Button)form.Controls.Find("btnLeggi", true)[0]).PerformClick();
    }

    static void Click(Form form, string name)
    {
        ((Button)form.Controls.Find(name, true)[0]).PerformClick();
    }

    [Fact]
    public void VouchersReadInTheDialogForABillAreTotalledBurnedAndLogged()
    {
        string log = AppDomain.CurrentDomain.BaseDirectory + "UPB_COM.log";
        File.Delete(log);
        var com = new UPB_COM.UPB_COM();
        string[] rows = null;
        string total = null;

        bool shown = ShowAndDrive(com, 20.0, 50, form =>
        {
            Read(form, "3000000000100529");
            Read(form, "3000000000200800");
            var list = (ListView)form.Controls.Find("lstBuoni", true)[0];
            rows = list.Items.Cast<ListViewItem>().Select(i => i.SubItems[0].Text).ToArray();
            total = form.Controls.Find("lblTotale", true)[0].Text;
            Click(form, "btnOk");
        });

        Assert.True(shown);
        Assert.Equal(new[] { "3000000000100529", "3000000000200800" }, rows);
        Assert.Contains(13.29m.ToString("N2"), total);
        Assert.Contains(20m.ToString("N2"), total);
        Assert.Equal(13.29m.ToString(), com.TotaleBuoniLetti());
        Assert.True(com.BruciaBuoni());
        string text = File.ReadAllText(log);
        Assert.Contains("Validazione", text);
        Assert.Contains("Bruciatura", text);
        Assert.Contains("Code:3000000000200800, Amount: " + 8m.ToString(), text);
    }

    [Fact]
    public void ACancelledDialogReturnsFalseAndTheVouchersAreCancelled()
    {
        var com = new UPB_COM.UPB_COM();
        bool shown = ShowAndDrive(com, 10.0, 51, form =>
        {
            Read(form, "3000000000300450");
            Click(form, "btnAnnulla");
        });
        Assert.False(shown);

        com.AnnullaBuoni();

        var again = new UPB_COM.UPB_COM();
        Assert.True(ShowAndDrive(again, 10.0, 52, form =>
        {
            Read(form, "3000000000300450");
            Click(form, "btnOk");
        }));
        Assert.Equal(4.5m.ToString(), again.TotaleBuoniLetti());
        again.AnnullaBuoni();
    }

    [Fact]
    public void AReopenedBillKeepsItsVouchersAndTheNextBillGetsItsOwnAmount()
    {
        var com = new UPB_COM.UPB_COM();
        Assert.False(ShowAndDrive(com, 20.0, 54, form =>
        {
            Read(form, "3000000000400300");
            Click(form, "btnAnnulla");
        }));
        string[] rows = null;
        Assert.True(ShowAndDrive(com, 20.0, 54, form =>
        {
            var list = (ListView)form.Controls.Find("lstBuoni", true)[0];
            rows = list.Items.Cast<ListViewItem>().Select(i => i.SubItems[0].Text).ToArray();
            Click(form, "btnOk");
        }));
        Assert.Equal(new[] { "3000000000400300" }, rows);
        Assert.True(com.BruciaBuoni());

        string total = null;
        Assert.False(ShowAndDrive(com, 35.0, 55, form =>
        {
            total = form.Controls.Find("lblTotale", true)[0].Text;
            Click(form, "btnAnnulla");
        }));
        Assert.Contains("Conto: " + 35m.ToString("N2"), total);
    }

    [Fact]
    public void AnInvalidCodeShowsTheMessageAndOkWithNoVoucherReturnsFalse()
    {
        var com = new UPB_COM.UPB_COM();
        string message = null;

        bool shown = ShowAndDrive(com, 10.0, 53, form =>
        {
            Read(form, "NON-UN-BUONO");
            message = form.Controls.Find("lblMessaggio", true)[0].Text;
            Click(form, "btnOk");
        });

        Assert.False(shown);
        Assert.Equal("Formato della ricevuta di validazione non valida. La validazione verrà annullata", message);
        Assert.Equal("0", com.TotaleBuoniLetti());
    }
}
