/*
 * A dialog that redeems loyalty value against the current bill in two stages. First the cashier
 * types a request ID, and Pay sends it with the bill and customer details from
 * XVLoyaltyIntegration.request through Service.PostIsRedeemable. A "200" reply swaps the form for
 * a summary of bill, mobile, amount and balance and sets isLoaded. In the second stage, Accept
 * calls PostRedeemAmt and Decline calls PostCancelAmt, each closing with success on "200". Every
 * ending passes through setResultAndClose, which leaves status, message and amount in res and
 * closes the window.
 */
using Newtonsoft.Json;
using Newtonsoft.Json.Linq;
using payConnectDatalayer;
using System;
using System.Windows;
using System.Windows.Controls;
using Point = System.Windows.Point;

namespace XVLoyalty
{
    /// <summary>
    /// Interaction logic for Tender.xaml
    /// </summary>
    public partial class Tender : UserControl
    {
        private const string AppName = "XtraValue Loyalty";
        public JObject res;

        /// <summary>
        /// Stays false until the request ID has been validated; it switches the keyboard shortcuts
        /// from the entry stage to the accept/cancel stage and is never reset.
        /// </summary>
        private bool isLoaded;

        public Tender()
        {
            isLoaded = false;
            InitializeComponent();
        }


        private void Tender_Loaded(object sender, RoutedEventArgs e)
        {
            // The handler is hooked on the window so shortcuts work wherever focus sits in it.
            Window.GetWindow(this).KeyDown += HandleKeyPress;
            if (XVLoyaltyIntegration.request.isTouchDevice)
            {
                callTouchKeyboard();
            }
            else
            {
                btn_keyboard.Visibility = Visibility.Collapsed;
            }
            txtRid.Focus();
        }


        private void btn_keyboard_Click(object sender, RoutedEventArgs e)
        {
            callTouchKeyboard();

            txtRid.Focus();
        }

        private void callTouchKeyboard()
        {
            // This is the screen position of the keyboard button's top-left corner; helper errors
            // are swallowed so the dialog runs without an on-screen keyboard.
            Point pt_screen = btn_keyboard.PointToScreen(new System.Windows.Point(0, 0));
            try
            {
                new TochKeyboard().callTouchKeyboard(pt_screen.X, pt_screen.Y);
            }
            catch { }
            finally { }
        }

        private void HandleKeyPress(object sender, System.Windows.Input.KeyEventArgs e)
        {
            if (e.Key == System.Windows.Input.Key.Escape)
            {
                setResultAndClose(false, "Closed by Cashier");
            }

            // Before validation, Enter or F1 submits the request ID; after it, the same keys
            // accept the redemption.
            if (e.Key == System.Windows.Input.Key.F1 || e.Key == System.Windows.Input.Key.Return)
            {
                if (isLoaded)
                {
                    btnAccept_Click(sender, e);
                }
                else
                {
                    btnPay_Click(sender, e);
                }
            }

            // F2 closes as cancelled in either stage: through btnCancel_Click once loaded, or
            // directly before that.
            if (e.Key == System.Windows.Input.Key.F2)
            {
                if (isLoaded)
                {
                    btnCancel_Click(sender, e);
                }
                else
                {
                    setResultAndClose(false, "Closed by Cashier");
                }
            }
        }

        private void btnPay_Click(object sender, RoutedEventArgs e)
        {
            // An empty request ID never reaches the service; the cashier is only prompted.
            if (txtRid.Text.Length > 0)
            {
                try
                {
                    Service service = new Service();
                    RequestAPI requestAPI = new RequestAPI();
                    // A missing Amount is sent as 0, and a missing billId, cardNo or name as an
                    // empty string. The mobile is copied as is, and a null request customer throws
                    // into the catch, which closes the dialog.
                    requestAPI.amount = double.Parse(string.IsNullOrEmpty(XVLoyaltyIntegration.request.Amount) ? "0.0" : XVLoyaltyIntegration.request.Amount);
                    requestAPI.billId = string.IsNullOrEmpty(XVLoyaltyIntegration.request.billId) ? "" : XVLoyaltyIntegration.request.billId;
                    requestAPI.customer = new Customer();
                    requestAPI.customer.cardNo = string.IsNullOrEmpty(XVLoyaltyIntegration.request.customer.cardNo) ? "" : XVLoyaltyIntegration.request.customer.cardNo;
                    requestAPI.customer.mobile = XVLoyaltyIntegration.request.customer.mobile;
                    requestAPI.customer.name = string.IsNullOrEmpty(XVLoyaltyIntegration.request.customer.name) ? "" : XVLoyaltyIntegration.request.customer.name;
                    // The request ID travels in the otp field of the body.
                    requestAPI.otp = txtRid.Text;
                    Service.log("Get Details for Request ID Request::::"+requestAPI.ToString());
                    object tenderRes = service.PostIsRedeemable(XVLoyaltyIntegration.requestParam, requestAPI);

                    // Post returns either the parsed reply or an ErrorResJSON string, and either
                    // one is read back through ToString into Response; any exception here closes
                    // the dialog as failed.
                    var response = JsonConvert.DeserializeObject<Response>(tenderRes.ToString());
                    Service.log("Get Details for Request ID Response::::"+tenderRes.ToString());
                    if (response.status.code == "200")
                    {
                        switchDisplay(response);
                        // This is set only after the summary is shown, so a rejected lookup leaves
                        // the entry stage and its shortcuts in place.
                        isLoaded = true;
                    }
                    else
                    {
                        MessageBox.Show(response.status.message, AppName, MessageBoxButton.OK, MessageBoxImage.Exclamation);
                    }
                }
                catch (Exception ex)
                {
                    Service.log("Exception while validating Request ID:::" + ex.Message);
                    MessageBox.Show("Could Not connect XtraValue Loyalty", AppName, MessageBoxButton.OK, MessageBoxImage.Exclamation);
                    setResultAndClose(false, "IsRedeemable Failed");
                }
            }
            else
            {
                MessageBox.Show("Kindly Enter the Request ID", AppName, MessageBoxButton.OK, MessageBoxImage.Exclamation);
            }
        }

        /// <summary>
        /// Shows the summary labels and second-stage buttons, hides the entry controls, fills the
        /// labels from the reply and closes the on-screen keyboard. A reply without customer throws
        /// here, into btnPay_Click's catch.
        /// </summary>
        private void switchDisplay(Response response)
        {
            label.Visibility = Visibility.Visible;
            label_v.Visibility = Visibility.Visible;

            btnAccept.Visibility = Visibility.Visible;
            btnDecline.Visibility = Visibility.Visible;
            footer2.Visibility = Visibility.Visible;

            footer1.Visibility = Visibility.Collapsed;
            img.Visibility = Visibility.Collapsed;
            lblRid.Visibility = Visibility.Collapsed;
            txtRid.Visibility = Visibility.Collapsed;
            btnPay.Visibility = Visibility.Collapsed;
            btnCancel.Visibility = Visibility.Collapsed;
            btn_keyboard.Visibility = Visibility.Collapsed;


            lbl_order_id_v.Content = response.billId;
            lbl_mobile_v.Content = response.customer.mobile;
            // Content holds the double itself, and its ToString later becomes the amount in res;
            // for example, 150 is returned as "150".
            lbl_amount_paid_v.Content = response.amount;
            lbl_total_amount_v.Content = response.totalBalance;

            killTouchKeyboard();
        }

        private void killTouchKeyboard()
        {
            try
            {
                new TochKeyboard().killTouchKeyboard();
            }
            catch { }
            finally { }
        }

        private void btnCancel_Click(object sender, RoutedEventArgs e)
        {
            setResultAndClose(false, "Closed by Cashier");
        }

        /// <summary>
        /// Kills the keyboard and stores status, message and amount in res, where amount stays
        /// empty except on acceptance. It then synchronously closes the containing window at Send
        /// priority.
        /// </summary>
        private void setResultAndClose(bool sts, string message, string amount = "")
        {
            killTouchKeyboard();

            res = new JObject(new JProperty("status", sts ? "success" : "failure"),
                    new JProperty("message", message),
                    new JProperty("amount", amount));

            this.Dispatcher.Invoke(() =>
            {
                Window.GetWindow(this.Parent).Close();
            }, System.Windows.Threading.DispatcherPriority.Send);
        }

        private void btnAccept_Click(object sender, RoutedEventArgs e)
        {
            try
            {
                Service service = new Service();
                RequestAPI requestAPI = new RequestAPI();
                // Unlike btnPay_Click, no defaults are applied here, so a missing Amount makes
                // double.Parse throw and the catch ends the dialog as "Redemption Failed". Pin and
                // vpa are sent here but not in the lookup.
                requestAPI.amount = double.Parse(XVLoyaltyIntegration.request.Amount);
                requestAPI.billId = XVLoyaltyIntegration.request.billId;
                requestAPI.customer = new Customer();
                requestAPI.customer.cardNo = XVLoyaltyIntegration.request.customer.cardNo;
                requestAPI.customer.mobile = XVLoyaltyIntegration.request.customer.mobile;
                requestAPI.customer.name = XVLoyaltyIntegration.request.customer.name;
                requestAPI.customer.pin = XVLoyaltyIntegration.request.customer.pin;
                requestAPI.customer.vpa = XVLoyaltyIntegration.request.customer.vpa;
                // txtRid is hidden by now but still holds the validated request ID.
                requestAPI.otp = txtRid.Text;
                Service.log("Accept Request ID request:::::"+requestAPI.ToString());
                object tenderRes = service.PostRedeemAmt(XVLoyaltyIntegration.requestParam, requestAPI);
                Service.log("Accept Request ID Response:::::"+tenderRes.ToString());
                var response = JsonConvert.DeserializeObject<Response>(tenderRes.ToString());
                if (response.status.code == "200")
                {
                    // The amount returned is the text of the label filled from the lookup reply,
                    // not the request's Amount.
                    setResultAndClose(true, "Accepted Request ID", lbl_amount_paid_v.Content.ToString());
                }
                else
                {
                    MessageBox.Show(response.status.message, AppName, MessageBoxButton.OK, MessageBoxImage.Exclamation);
                }
            }
            catch (Exception ex)
            {
                Service.log("Exception while Accepting Request ID:::" + ex.Message);
                MessageBox.Show("Could Not connect XtraValue Loyalty", AppName, MessageBoxButton.OK, MessageBoxImage.Exclamation);
                setResultAndClose(false, "Redemption Failed");
            }
        }
        /// <summary>
        /// Built like btnAccept_Click but sent to PostCancelAmt; a "200" reply still counts as
        /// success, with no amount.
        /// </summary>
        private void btnDecline_Click(object sender, RoutedEventArgs e)
        {
            try
            {
                Service service = new Service();
                RequestAPI requestAPI = new RequestAPI();

                requestAPI.amount = double.Parse(XVLoyaltyIntegration.request.Amount);
                requestAPI.billId = XVLoyaltyIntegration.request.billId;
                requestAPI.customer = new Customer();
                requestAPI.customer.cardNo = XVLoyaltyIntegration.request.customer.cardNo;
                requestAPI.customer.mobile = XVLoyaltyIntegration.request.customer.mobile;
                requestAPI.customer.name = XVLoyaltyIntegration.request.customer.name;
                requestAPI.customer.pin = XVLoyaltyIntegration.request.customer.pin;
                requestAPI.customer.vpa = XVLoyaltyIntegration.request.customer.vpa;
                requestAPI.otp = txtRid.Text;
                Service.log("Decline Request ID request::::"+requestAPI.ToString());
                object tenderRes = service.PostCancelAmt(XVLoyaltyIntegration.requestParam, requestAPI);
                Service.log("Decline Request ID response::::"+tenderRes.ToString());
                var response = JsonConvert.DeserializeObject<Response>(tenderRes.ToString());
                if (response.status.code == "200")
                {
                    setResultAndClose(true, "Declined Request ID");
                }
                else
                {
                    MessageBox.Show(response.status.message, AppName, MessageBoxButton.OK, MessageBoxImage.Exclamation);
                }
            }
            catch (Exception ex)
            {
                Service.log("Exception while Declining Request ID:::" + ex.Message);
                MessageBox.Show("Could Not connect XtraValue Loyalty", AppName, MessageBoxButton.OK, MessageBoxImage.Exclamation);
                // Decline errors are reported with the same text as acceptance errors.
                setResultAndClose(false, "Redemption Failed");
            }
        }
    }
}
