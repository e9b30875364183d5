/*
 * Takes a JSON request from a calling point-of-sale program, loads settings through Service, and
 * answers with a JSON string. PerformCustomerTrans first checks registration as XML and may answer
 * at once, while PerformTransaction always goes to a dialog. The dialog is a WPF window shown on
 * its own STA thread while the caller sleeps in 50 ms steps until Notclosed goes false. Results
 * pass between the two threads through static fields such as res and mobile, so concurrent calls
 * share them.
 */
using System;
using System.IO;
using System.Xml.Serialization;
using System.Windows;
using System.Threading;
using Newtonsoft.Json;
using Newtonsoft.Json.Linq;

namespace XVLoyalty
{
    public class XVLoyaltyIntegration
    {
        public static RequestParam requestParam;

        public static payConnectDatalayer.payConnectDatalayer pd;

        private Service service;

        /// <summary>
        /// Empty until a dialog closes and copies its child's res here; this is the JSON returned
        /// after the dialog path.
        /// </summary>
        public static JObject res;

        /// <summary>
        /// Handed to the Register control when the registration dialog is built.
        /// </summary>
        public static string mobile;

        public static volatile bool Notclosed; // cleared on the dialog's thread, read afresh by the waiting caller

        public static Request request;

        public XVLoyaltyIntegration()
        {
            res = new JObject();
        }

        public string PerformCustomerTrans(string json)
        {
            request = JsonConvert.DeserializeObject<Request>(json);
            pd = new payConnectDatalayer.payConnectDatalayer(request.ProductName, false);
            service = new Service();
            requestParam = service.FetchParamValues(request.isClientOffline);
            // Must be true before any wait starts; left false from an earlier call, the loop would
            // end after one 50 ms sleep with a stale res.
            Notclosed = true;
            mobile = request.customer.mobile;
            string registration = service.GetIsRegistered(requestParam, mobile, false);
            Service.log("Response for customer registration::::" + registration);
            
                
                XmlSerializer serializer = new XmlSerializer(typeof(ResponseXML));
                StringReader reader = new StringReader (registration);

            try
            {
                ResponseXML resp = (ResponseXML)serializer.Deserialize(reader);

                // Any code other than "200" returns failure with the response's own message and
                // shows no dialog.
                if (resp.Status.Code == "200")
                {

                    // bool.Parse throws on text other than true or false, ignoring case; the catch
                    // below turns that into a failure reply.
                    if (bool.Parse(resp.Status.Success) == true)
                    {
                        return (new JObject(new JProperty("status", "success"), new JProperty("message", "Transaction Completed succesfully"))).ToString();
                    }
                    // Reached when the status is 200 but Success is false: the Register dialog
                    // runs and its result becomes the reply.
                    Thread threadShow = new Thread(show);
                    // WPF windows need a single-threaded apartment thread.
                    threadShow.SetApartmentState(ApartmentState.STA);
                    threadShow.Start();
                    do
                    {
                        Thread.Sleep(50);
                    } while (Notclosed != false);
                }
                else
                {

                    return (new JObject(new JProperty("status", "failure"), new JProperty("message", resp.Status.Message))).ToString();
                }
                
            }
            catch (Exception ex)
            {
                // Also covers XML that does not fit ResponseXML, reporting the exception message
                // as the failure text.
                return (new JObject(new JProperty("status", "failure"), new JProperty("message", ex.Message))).ToString();
            }
            Service.log("Final response to POS on Customer Registeration::::" + res.ToString());
            return res.ToString();

        }

        /// <summary>
        /// Runs on the dialog thread; ShowDialog blocks it until the window closes.
        /// </summary>
        public void show()
        {
            Register child = new Register(mobile);
            Window parent = new Window
            {
                WindowStartupLocation = WindowStartupLocation.CenterScreen,
                WindowStyle = WindowStyle.None,
                Title = "EvveVo XtraValue Loyalty Integration",
                ResizeMode = ResizeMode.NoResize,
                Height = 400d,
                Width = 400d,
                SizeToContent = SizeToContent.Manual,
                Content = child,
                Focusable = true,

            };
            parent.Activate();
            parent.Focus();
            parent.ShowDialog();
            // res is copied before the flag is cleared, so the waiting caller never reads res
            // before the dialog's result is in it.
            res = child.res;
            Notclosed = false;
        }


        /// <summary>
        /// Same setup as PerformCustomerTrans, with no registration check: the Tender dialog is
        /// always shown and its result returned.
        /// </summary>
        public string PerformTransaction(string json)
        {
            request = JsonConvert.DeserializeObject<Request>(json);
            pd = new payConnectDatalayer.payConnectDatalayer(request.ProductName, false);
            service = new Service();
            requestParam = service.FetchParamValues(request.isClientOffline);
            Notclosed = true;
            mobile = request.customer.mobile;

            Thread threadShowSales = new Thread(showSales);
            threadShowSales.SetApartmentState(ApartmentState.STA);
            threadShowSales.Start();
            do
            {
                Thread.Sleep(50);
            } while (Notclosed != false);
            Service.log("Final response to POS on Tender::::" + res.ToString());
            return res.ToString();

        }

        public void showSales()
        {
            Tender child = new Tender();
            Window parent = new Window
            {
                WindowStartupLocation = WindowStartupLocation.CenterScreen,
                WindowStyle = WindowStyle.None,
                Title = "EvveVo XtraValue Loyalty Integration",
                ResizeMode = ResizeMode.NoResize,
                Height = 400d,
                Width = 400d,
                SizeToContent = SizeToContent.Manual,
                Content = child,
                Focusable=true
            };
            parent.Activate();
            parent.Focus();
            parent.ShowDialog();
            res = child.res;
            // Ends the caller's wait loop in PerformTransaction.
            Notclosed = false;
        }



    }
}
