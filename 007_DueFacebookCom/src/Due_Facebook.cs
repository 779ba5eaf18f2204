using System;
using System.Runtime.InteropServices;

namespace Due.Facebook.Com
{
    /// <summary>
    /// This interface provides you with methods for posting on Facebook
    /// </summary>
    [Guid("E04F4B5A-FD64-4EA5-B3A0-09B60B015536")]
    [ComVisible(true)]
    [InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
    public interface IDue_Facebook
    {
        [DispId(1)]
        bool Login(string appId);
        [DispId(2)]
        bool Logout();
        [DispId(3)]
        bool SendPost(string postText);
        [DispId(4)]
        bool SendPostWithImage(string postText,string pathImage);
        [DispId(5)]
        bool SendPostWithSiteLink(string postText, string DescriptionLink, string linkToSite);
    }
    [Guid("82FC6EE1-1F2E-4C8E-9BE6-3A858A3DF61E"),
    ClassInterface(ClassInterfaceType.None),
    ComSourceInterfaces(typeof(IDue_Facebook)),
    ComVisible(true)]
    public class Due_Facebook : IDue_Facebook
    {
        FacebookManager fbManager;
        /// <summary>
        /// This method allows you to authorize using the Facebook application
        /// </summary>
        /// <param name="appId">ID application facebook. You can get it on page facebook development /developers.facebook.com/apps/ </param>
        public bool Login(string appId)
        {
            fbManager = new FacebookManager(appId);
            if (fbManager.Login())
            { return true; }
            else 
            { return false; }
        }

        /// <summary>
        /// This method does nothing and always reports success
        /// </summary>
        /// <returns>true</returns>
        public bool Logout()
        {
            return true;
        }


        /// <summary>
        /// This method sends a simple Post message, where the argument is the text.
        /// </summary>
        /// <param name="message">Posts the text that will appear on your wall, as a message in this case</param>
        /// <returns>Return true or false, after the post has been published</returns>
        public bool SendPost(string message)
        {
            ///Sends the message.
            return fbManager.Post(message);
        }

        /// <summary>
        /// This method sends a data file like a picture or other type of file
        /// </summary>
        /// <param name="message">Posts the text that will appear on your wall, as a message in this case</param>
        /// <param name="pathImage">This is the path of the file to be uploaded. Example 'c:\windows \1.jpg' </param>
        /// <returns>true or false</returns>
        public bool SendPostWithImage(string message, string pathImage)
        {
            ///Sends the message.
           return fbManager.Post(message,pathImage);
        }


        /// <summary>
        /// This method sends a post with a link to a site or other content on the Internet
        /// </summary>
        /// <param name="message">Posts the text that will appear on your wall, as a message in this case</param>
        /// <param name="descriptionLink">This is the title of the link to be posted</param>
        /// <param name="linkToSite">This is the URL of the site with the post with the link for visitors to access the site and content</param>
        /// <returns>Returns true or false when you get to post the link</returns>
        public bool SendPostWithSiteLink(string message, string descriptionLink, string linkToSite)
        {
            ///Sends the message.
            return fbManager.Post(message, descriptionLink, linkToSite);
        }
        
    }
}
