/*
 * Asks an update server whether a newer version of an application exists by posting its name and
 * version numbers as a form and reading the plain-text reply. CheckUpdate picks one of two paths.
 * The client path runs the lookup on a worker thread while a progress window keeps the UI
 * responsive and lets the user cancel. The web path runs the lookup on the caller's thread and
 * turns failures into exceptions. Both lookups report back through shared fields: NewVersion for
 * the result, bSuccess and mEx for failures, and sData for the reply when it holds a download
 * link.
 */
using System;
using System.IO;
using System.Net;
using System.Text;
using System.Threading;
using System.Windows.Forms;
using Microsoft.VisualBasic;

namespace ZalnoFen {
	public class Manager {

		/* DATA */
		public string appName;
		public int appMajor;
		public int appMinor;
		/// <summary>
		/// appRevision and appBuild are posted only when greater than zero, while appName must be
		/// non-empty and appMajor above zero or no request is made and NewVersion stays false.
		/// </summary>
		public int appRevision = 0;
		public int appBuild = 0;

		/// <summary>
		/// Written by the lookups and read by CheckUpdate; on the client path these fields are read
		/// only after the worker thread has reached Stopped or Aborted.
		/// </summary>
		private bool NewVersion = false;
		/// <summary>
		/// The lookups set this to false on failure but never reset it at the start, so it holds
		/// its last value until a later success sets it to true.
		/// </summary>
		public bool bSuccess = true;
		private Exception mEx;

		private Thread thrCheck;
		private SelneTix.WebStatus frmUpdate;

		private string lcUrl = "http://www.vendor.example/Updates/CheckUpdate.aspx";
		public string sData = "";

		/// <summary>
		/// Hooked to the progress window's cancel event; aborting the worker moves it to the
		/// Aborted state, which ends the polling loop in CheckUpdate.
		/// </summary>
		public void CancelClick(object sender, EventArgs e) {
			if (thrCheck != null) {
				thrCheck.Abort();
			}
		}

		public bool CheckUpdate(bool WebBased = false) {
			bool functionReturnValue = false;

			//create new progress window
			if (WebBased == false) {
				frmUpdate = new SelneTix.WebStatus();
				frmUpdate.AllowCancel = true;
				frmUpdate.Show();
				frmUpdate.UpdateHeader("Checking for updates...");
				frmUpdate.CancelClicked += new SelneTix.WebStatus.CancelClickedEventHandler(CancelClick);
				Application.DoEvents();

				//perform lookup
				try {
					thrCheck = new Thread(new ThreadStart(PerformLookUpClient));
					thrCheck.Name = "LookUp";
					thrCheck.Priority = ThreadPriority.Normal;
					thrCheck.Start();

					// Calls DoEvents while waiting so the window is repainted and the cancel click
					// can be handled on this thread.
					while (!(thrCheck.ThreadState == System.Threading.ThreadState.Aborted | thrCheck.ThreadState == System.Threading.ThreadState.Stopped)) {
						Application.DoEvents();
					}

					frmUpdate.Cancel();
					Application.DoEvents();

					// A false bSuccess with no stored exception, such as when the user declines
					// the download, simply returns false. A stored exception goes to the catch
					// below and is shown in a message box.
					if (bSuccess == false & mEx != null) {
						throw mEx;
					}

					functionReturnValue = NewVersion;
					Application.DoEvents();
				} catch (Exception ex) {
					frmUpdate.Cancel();
					Application.DoEvents();

					Interaction.MsgBox("Could not locate update server!\r\n\r\n" + ex.Message + "\r\n\r\nPlease make certain you are connected to the internet and your firewall is not prohibiting access.", MsgBoxStyle.Information, "Cannot locate update manager");
				}
			} else {
				//perform web based lookup
				try {
					PerformLookUpWeb();

					if (bSuccess == false & mEx != null) {
						throw mEx;
					}

					functionReturnValue = NewVersion;
				} catch (Exception ex) {
					if (mEx != null) {
						throw mEx;
					} else {
						throw new Exception("Could not locate update server!\r\n\r\n" + ex.Message + "\r\n\r\nPlease make certain your server is connected to the internet and your firewall is not prohibiting access.");
					}
				}
			}

			return functionReturnValue;
		}

		private void PerformLookUpClient() {
			string sSend = null;
			Encoding enc = null;
			string sPostData = null;
			StreamReader reader = null;

			//init value
			NewVersion = false;
			// Cleared so CheckUpdate does not rethrow an error left from an earlier call.
			mEx = null;

			//valid app
			if (appName.Length > 0 & appMajor > 0) {
				//create web request
				HttpWebRequest req = (HttpWebRequest)WebRequest.Create(lcUrl);

				//write
				sSend = "Name=" + System.Web.HttpUtility.UrlEncode(appName);
				sSend = sSend + "&Major=" + System.Web.HttpUtility.UrlEncode(appMajor.ToString());
				sSend = sSend + "&Minor=" + System.Web.HttpUtility.UrlEncode(appMinor.ToString());
				if (appRevision > 0) {
					sSend = sSend + "&Revision=" + System.Web.HttpUtility.UrlEncode(appRevision.ToString());
				}
				if (appBuild > 0) {
					sSend = sSend + "&Build=" + System.Web.HttpUtility.UrlEncode(appBuild.ToString());
				}

				try {
					//assign
					req.Method = "POST";
					req.ContentType = "application/x-www-form-urlencoded";
					req.ContentLength = sSend.Length;

					StreamWriter writer = new StreamWriter(req.GetRequestStream());
					writer.Write(sSend);
					writer.Close();

					//read
					enc = Encoding.GetEncoding(1252);
					HttpWebResponse response = (HttpWebResponse)req.GetResponse();
					reader = new StreamReader(response.GetResponseStream(), enc);

					sPostData = reader.ReadToEnd();

					response.Close();
					reader.Close();

					//check if success
					if (sPostData != "") {
						Uri downloadLink;
						if (Strings.Left(sPostData, 4) == "http" && IsWebLink(sPostData, out downloadLink)) {
							//stop window
							frmUpdate.Cancel();

							//prompt
							MsgBoxResult rslt = Interaction.MsgBox("There is a new version for this application. Would you like to download it now?", MsgBoxStyle.YesNo, "New Version");
							if (rslt == MsgBoxResult.Yes) {
								sData = sPostData;
								// Opens the trimmed link with the system's default handler; sData
								// keeps the raw reply.
								System.Diagnostics.Process.Start(downloadLink.AbsoluteUri);
								NewVersion = true;
								bSuccess = true;
							} else {
								bSuccess = false;
							}
							return;
						} else {
							bSuccess = false;

							//show error
							mEx = new Exception(sPostData);
							// Caught just below, stored again in mEx, and the thread then ends
							// normally.
							throw mEx;
						}
					}

					//return
					if (sPostData.Length > 0) {
						bSuccess = false;

						Interaction.MsgBox(sPostData, MsgBoxStyle.Information);
					}
				} catch (Exception ex) {
					// Exceptions are kept in mEx instead of escaping the worker thread, so
					// CheckUpdate can rethrow them on its own thread.
					bSuccess = false;
					mEx = ex;
					if (reader != null) {
						reader.Close();
					}
				}
			}
		}

		private static bool IsWebLink(string value, out Uri link) {
			if (Uri.TryCreate(value.Trim(), UriKind.Absolute, out link)) {
				return link.Scheme == Uri.UriSchemeHttp || link.Scheme == Uri.UriSchemeHttps;
			}
			return false;
		}

		/// <summary>
		/// Sends the same request as PerformLookUpClient but synchronously, with no prompt and no
		/// process start. It accepts any reply starting with "http" without parsing it, and it
		/// leaves mEx from earlier calls in place until it sets a new one.
		/// </summary>
		private void PerformLookUpWeb() {
			string sSend = null;
			Encoding enc = null;
			string sPostData = null;
			StreamReader reader = null;

			//init value
			NewVersion = false;

			//valid app
			if (appName.Length > 0 & appMajor > 0) {
				//create web request
				HttpWebRequest req = (HttpWebRequest)WebRequest.Create(lcUrl);

				//write
				sSend = "Name=" + System.Web.HttpUtility.UrlEncode(appName);
				sSend = sSend + "&Major=" + System.Web.HttpUtility.UrlEncode(appMajor.ToString());
				sSend = sSend + "&Minor=" + System.Web.HttpUtility.UrlEncode(appMinor.ToString());
				if (appRevision > 0) {
					sSend = sSend + "&Revision=" + System.Web.HttpUtility.UrlEncode(appRevision.ToString());
				}
				if (appBuild > 0) {
					sSend = sSend + "&Build=" + System.Web.HttpUtility.UrlEncode(appBuild.ToString());
				}

				try {
					//assign
					req.Method = "POST";
					req.ContentType = "application/x-www-form-urlencoded";
					req.ContentLength = sSend.Length;

					StreamWriter writer = new StreamWriter(req.GetRequestStream());
					writer.Write(sSend);
					writer.Close();

					//read
					enc = Encoding.GetEncoding(1252);
					HttpWebResponse response = (HttpWebResponse)req.GetResponse();
					reader = new StreamReader(response.GetResponseStream(), enc);

					sPostData = reader.ReadToEnd();

					response.Close();
					reader.Close();

					//check if success
					if (sPostData != "") {
						if (Strings.Left(sPostData, 4) == "http") {
							sData = sPostData;
							NewVersion = true;
							bSuccess = true;
							return;
						} else {
							bSuccess = false;

							//show error
							mEx = new Exception(sPostData);
							throw mEx;
						}
					}

					//return
					if (sPostData.Length > 0) {
						bSuccess = false;

						mEx = new Exception(sPostData);
						throw mEx;
					}
				} catch (Exception ex) {
					bSuccess = false;
					mEx = ex;
					if (reader != null) {
						reader.Close();
					}

					// Rethrown so the web-path catch in CheckUpdate receives it and, since mEx is
					// set, rethrows it to the caller.
					throw mEx;
				}
			}
		}
	}
}
