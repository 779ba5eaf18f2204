/*
 * Logs a user into Facebook through an embedded browser dialog, then publishes to their feed with
 * the Facebook client library. Login shows a modal form whose browser opens the OAuth URL from
 * GetLoginUrl. Each navigation goes to InternalLogin, which stores the access token and closes the
 * form once a successful result appears. The three Post overloads use that stored token to send a
 * text status, a captioned photo or a link. On invalid input or a failed request they show a
 * message box and return false, so Login must succeed first.
 */
using System;
using System.Collections.Generic;
using Facebook;
using System.Windows.Forms;
using System.Drawing;
using System.IO;
using System.Dynamic;
using System.Configuration;

namespace Due.Facebook
{
	public class FacebookManager
	{
		private string appId;
		private string accessToken;
		/// <summary>
		/// Redirect target for the OAuth flow, read from the FacebookRedirectUri app setting with a
		/// built-in local fallback; being static, it is shared by all instances.
		/// </summary>
		public static string LoginRedirectUrl = ConfigurationManager.AppSettings["FacebookRedirectUri"] ?? "http://127.0.0.1:8096/";

		public FacebookManager(string appId)
		{
			this.appId = appId;
		}

		public bool Login()
		{
			bool response = false;
			WebBrowser browser;
			WebBrowserNavigatedEventHandler e = null;

			using (var frmLogin = new Form())
			{
				browser = new WebBrowser();
				try
				{
					frmLogin.Text = "Esegui il login su FaceBook";
					frmLogin.StartPosition = FormStartPosition.CenterScreen;
					frmLogin.Size = new Size(600, 500);
					frmLogin.MinimizeBox = false;
					frmLogin.MaximizeBox = false;

					browser.Dock = DockStyle.Fill;
					browser.Navigate(GetLoginUrl());
					// Starts as Cancel so that closing the window without a successful login makes
					// Login return false; only InternalLogin sets OK.
					frmLogin.DialogResult = DialogResult.Cancel;
					// Fires on every page the browser reaches, so InternalLogin sees each URL in
					// turn, including the final redirect that carries the token.
					browser.Navigated += e = (sender, eventArgs) => InternalLogin(eventArgs.Url, frmLogin);

					frmLogin.Controls.Add(browser);
					frmLogin.ShowDialog();

					response = (frmLogin.DialogResult == DialogResult.OK);

					frmLogin.Controls.Remove(browser);
				}
				finally
				{
					if (browser != null)
						browser.Dispose();
				}
			}

			return response;
		}

		private Uri GetLoginUrl()
		{
			var client = new FacebookOAuthClient { ClientId = appId, RedirectUri = new Uri(LoginRedirectUrl) };

			var loginParameters = new Dictionary<string, object>
				{
					{ "display", "popup" },
					{ "response_type", "token" },
					{ "scope", "publish_stream" }
				};

			return client.GetLoginUrl(loginParameters);
		}

		/// <summary>
		/// URLs that are not OAuth results, or that carry an error, are ignored and leave the
		/// dialog open for the user.
		/// </summary>
		private void InternalLogin(Uri url, Form frmLogin)
		{
			FacebookOAuthResult oauthResult;
			if (FacebookOAuthResult.TryParse(url, out oauthResult))
			{
				if (oauthResult.IsSuccess)
				{
					accessToken = oauthResult.AccessToken;
					frmLogin.DialogResult = DialogResult.OK;
					frmLogin.Close();
				}
			}
		}

		public bool Post(string message)
		{
			// message must not be null, since this check runs outside the try; if Login has not
			// succeeded, accessToken is null and the client creation below throws, which the catch
			// reports as a failed post.
			if (message.Length == 0)
			{
				MessageBox.Show("Lunghezza del post non valida.", "Errore");
				return false;
			}

			try
			{
				var fb = new FacebookClient(accessToken.ToString());

				Dictionary<string, object> status = new Dictionary<string, object>();
				status["message"] = message;

				fb.Post("/feed", status);
				return true;
			}
			catch (Exception error)
			{
				MessageBox.Show("Errore durante l'invio del post. Errore " + error.ToString(), "Errore", MessageBoxButtons.OK, MessageBoxIcon.Warning);
				return false;
			}

		}

		public bool Post(string message, string imagePath)
		{
			//Controlli sugli input dell'utente
			if (message.Length == 0)
			{
				MessageBox.Show("Lunghezza del post non valida.", "Errore");
				return false;
			}
			if (string.IsNullOrEmpty(imagePath))
			{
				MessageBox.Show("Percorso immagine non valida.", "Errore");
				return false;
			}
			if (!File.Exists(imagePath))
			{
				MessageBox.Show("Percorso immagine non valida.", "Errore");
				return false;
			}


			// Of the three overloads, only this one checks for a token before building the client.
			if (string.IsNullOrEmpty(accessToken))
			{
				MessageBox.Show("Login non eseguito.", "Errore");
				return false;
			}
			var fb = new FacebookClient(accessToken.ToString());


			var parameters = new Dictionary<string, object>();
			String imageName = "Immagine";
			// The upload always uses a fixed name and the image/jpeg type, whatever the file
			// holds, and the whole file is read into memory first.
			var mediaObject = new FacebookMediaObject
			{
				FileName = imageName,
				ContentType = "image/jpeg"
			};
			mediaObject.SetValue(File.ReadAllBytes(imagePath));

			parameters.Add("source", mediaObject);
			parameters.Add("message", message);

			//Se ci sono degli errori lo facciamo sapere all'utente
			dynamic result;

			try
			{
				result = fb.Api("/me/photos", parameters, HttpMethod.Post);
				return true;
			}
			catch (Exception error)
			{
				MessageBox.Show("Errore durante l'invio dell'immagine. Errore " + error.ToString(), "Errore", MessageBoxButtons.OK, MessageBoxIcon.Warning);
				return false;
			}
		}

		public bool Post(string message, string descriptionLink, string linkWeb)
		{
			//Controlli sugli input dell'utente
			if (message.Length == 0)
			{
				MessageBox.Show("Lunghezza del post non valida.", "Errore");
			 return false;
			}
			if (descriptionLink.Length == 0)
			{
				MessageBox.Show("Descrizione del link non valida.", "Errore");
				 return false;
			}
			if (linkWeb.Length == 0)
			{
				MessageBox.Show("Indirizzo web non valido.", "Errore");
				return false;
			}
			linkWeb = linkWeb.Replace("\\", "/");
			linkWeb = linkWeb.Trim();
			if (linkWeb.StartsWith("WWW", StringComparison.OrdinalIgnoreCase))
				linkWeb = "http://" + linkWeb;
			FBPrivacy MyPrivacy = FBPrivacy.ALL_FRIENDS;
			MyPrivacy = FBPrivacy.ALL_FRIENDS;



			try
			{
				var fb = new FacebookClient(accessToken.ToString());

				dynamic parametersStatus = new ExpandoObject();
				parametersStatus.message = message;
				parametersStatus.link = linkWeb;
				parametersStatus.name = descriptionLink;
				// privacy is sent as an object whose value is the enum member's name, here the
				// text ALL_FRIENDS.
				parametersStatus.privacy = new { value = MyPrivacy.ToString() };

				dynamic result = fb.Post("me/feed", parametersStatus);
				return true;
			}
			catch (Exception error)
			{
				MessageBox.Show("Errore durante l'invio dell'immagine. Errore " + error.ToString(), "Errore", MessageBoxButtons.OK, MessageBoxIcon.Warning);
				return false;
			}
		}

		public enum FBPrivacy { EVERYONE = 0, ALL_FRIENDS = 1, FRIENDS_OF_FRIENDS = 2, CUSTOM = 3, SELF = 4 }

		
	}
}
