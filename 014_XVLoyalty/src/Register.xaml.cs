/*
 * A dialog that completes a customer's loyalty registration by checking a one-time password. Once
 * loaded, it listens to the hosting window's keys and shows or hides the on-screen keyboard. It
 * sends the typed OTP, with the credentials and mobile held in XVLoyaltyIntegration, through
 * Service.GetVerifyOTP and reads the XML reply as ResponseXML. A "200" code ends the dialog with
 * success, while Escape or an exception ends it with failure; both go through setResultAndClose.
 * F2 asks the service for a fresh OTP without closing.
 */
using Newtonsoft.Json;
using Newtonsoft.Json.Linq;
using payConnectDatalayer;
using System;
using System.IO;
using System.Windows;
using System.Windows.Controls;
using System.Xml.Serialization;
using Point = System.Windows.Point;

namespace XVLoyalty
{
    /// <summary>
    /// Interaction logic for Register.xaml
    /// </summary>
    public partial class Register : UserControl
    {
        private const string AppName = "XtraValue Loyalty";
        public string mobile;
        public JObject res;


        public Register(string mobile)
        {
            this.mobile = mobile;
            InitializeComponent();
        }

        private void Register_Loaded(object sender, RoutedEventArgs e)
        {
            // The handler is hooked on the window rather than the control, so Escape, F1, Return
            // and F2 reach this dialog wherever focus sits inside the window.
            Window.GetWindow(this).KeyDown += HandleKeyPress;
            if (XVLoyaltyIntegration.request.isTouchDevice)
            {
                callTouchKeyboard();
            }
            else
            {
                btn_keyboard.Visibility = Visibility.Collapsed;
            }
            txtOTP.Focus();
        }


        private void btn_keyboard_Click(object sender, RoutedEventArgs e)
        {
            callTouchKeyboard();

            txtOTP.Focus();
        }

        private void callTouchKeyboard()
        {
            // This is the top-left corner of the keyboard button in screen pixels, used to place
            // the keyboard; errors from the keyboard helper are swallowed so the dialog still
            // works without it.
            Point pt_screen = btn_keyboard.PointToScreen(new System.Windows.Point(0, 0));
            try
            {
                new TochKeyboard().callTouchKeyboard(pt_screen.X, pt_screen.Y);
            }
            catch { }
            finally { }
        }

        /// <summary>
        /// Each key is tested on its own, and Return acts like F1, so pressing Enter in the OTP box
        /// submits it.
        /// </summary>
        private void HandleKeyPress(object sender, System.Windows.Input.KeyEventArgs e)
        {
            if (e.Key == System.Windows.Input.Key.Escape)
            {
                setResultAndClose(false, "Closed by Cashier");
            }

            if (e.Key == System.Windows.Input.Key.F1 || e.Key == System.Windows.Input.Key.Return)
            {
                btnPay_Click(sender, e);
            }

            if (e.Key == System.Windows.Input.Key.F2)
            {
                btnReGenOTP_Click(sender, e);
            }
        }



        private void btnPay_Click(object sender, RoutedEventArgs e)
        {
            // An empty box never reaches the service; the cashier is only prompted.
            if (txtOTP.Text.Length > 0)
            {
                try
                {
                    Service service = new Service();

                    string verifyOTPRes = service.GetVerifyOTP(XVLoyaltyIntegration.requestParam, XVLoyaltyIntegration.mobile, txtOTP.Text);
                    Service.log("Verify OTP response::::::" + verifyOTPRes);
                    XmlSerializer serializer = new XmlSerializer(typeof(ResponseXML));
                    // When the HTTP call fails, Service.Get returns its own code-400 XML instead
                    // of throwing. The catch below therefore covers exceptions raised in this
                    // method, such as parsing, rather than the transport directly.
                    using (StringReader reader = new StringReader(verifyOTPRes.ToString()))
                    {
                        var response = (ResponseXML)serializer.Deserialize(reader);
                        if (response.Status.Code == "200")
                        {
                            MessageBox.Show(response.Status.Message, AppName, MessageBoxButton.OK, MessageBoxImage.Asterisk);
                            setResultAndClose(true, "Customer registeration successful");
                        }
                        else
                        {
                            MessageBox.Show(response.Status.Message, AppName, MessageBoxButton.OK, MessageBoxImage.Exclamation);
                        }
                    }
                }
                catch (Exception ex)
                {
                    Service.log("Exception while verifying OTP:::" + ex.Message);
                    MessageBox.Show("Could Not connect XtraValue Loyalty", AppName, MessageBoxButton.OK, MessageBoxImage.Exclamation);
                    setResultAndClose(false, "Customer registeration Failed");
                }
            }
            else
            {
                MessageBox.Show("Kindly Enter the OTP", AppName, MessageBoxButton.OK, MessageBoxImage.Exclamation);
            }
        }

        /// <summary>
        /// Kills the on-screen keyboard, records status ("success" or "failure") and message in the
        /// public res field, then synchronously closes the window holding this control's parent at
        /// Send priority.
        /// </summary>
        private void setResultAndClose(bool sts, string message, string reason = "")
        {
            killTouchKeyboard();
            res = new JObject(new JProperty("status", sts ? "success" : "failure"),
                    new JProperty("message", message));

            this.Dispatcher.Invoke(() =>
                {
                    Window.GetWindow(this.Parent).Close();
                }, System.Windows.Threading.DispatcherPriority.Send);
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

        private void btnReGenOTP_Click(object sender, RoutedEventArgs e)
        {
            try
            {
                Service service = new Service();
                // Re-runs the registration check with resend set, which Service sends as resend=1;
                // whatever the code, the service's message is shown and the dialog stays open for
                // the new OTP.
                string getIsRegisteredRes = service.GetIsRegistered(XVLoyaltyIntegration.requestParam, XVLoyaltyIntegration.mobile, true);
                Service.log("Regenerate OTP response::::" + getIsRegisteredRes);

                XmlSerializer serializer = new XmlSerializer(typeof(ResponseXML));
                using (StringReader reader = new StringReader(getIsRegisteredRes.ToString()))
                {
                    var response = (ResponseXML)serializer.Deserialize(reader);
                    if (response.Status.Code == "200")
                    {
                        MessageBox.Show(response.Status.Message, AppName, MessageBoxButton.OK, MessageBoxImage.Exclamation);

                    }
                    else
                    {
                                                MessageBox.Show(response.Status.Message, AppName, MessageBoxButton.OK, MessageBoxImage.Exclamation);
                    }
                }
            }
            catch (Exception ex)
            {
                // In the OTP-resend path, only an exception closes the dialog as failed.
                Service.log("Exception while verifying OTP:::" + ex.Message);
                MessageBox.Show("Could Not connect XtraValue Loyalty", AppName, MessageBoxButton.OK, MessageBoxImage.Exclamation);
                setResultAndClose(false, "Customer registeration Failed");
            }
        }
    }
}
