/*
 * Runs as a console tool that converts matching image files into ".om.icon" files using
 * BitmapConverter.ConvertToOMIcon. Command-line flags choose the input pattern, the color mode,
 * and whether preview and grayscale bitmaps are kept. Those bitmaps are written by BitmapConverter
 * under fixed names beside the assembly, then copied next to each source file and deleted. Each
 * output is written beside its source file, with the source extension replaced.
 */
using System;
using System.Drawing;
using System.Drawing.Imaging;
using System.IO;
using System.Text;
using System.Reflection;
using GALVONIA.Drawing;

namespace GALVONIA.Drawing
{
	class BitmapToOMIcon
	{
		/// <summary>
		/// Text printed when no arguments are given, when help is requested, or when no usable -f
		/// value is present.
		/// </summary>
		private string _helpString = 
			@"img2omicon [options]

Converts bitmaps to an GALVONIA® Iconfile with the extention "".om.icon"".
By defaul a grayscale icon is created.
If the Iconfile allready exists, it is overwritten.
Please pay attention that the size is not scaled to the size displayed on the GALVONIA® devices.
So the output file has the size of the original image.

usage:
img2omicon [options]

example:
img2omicon -p -g -f mybitmap.bmp
The example creates a grayscale omicon from mybitmap.bmp,
a preview of the icon is created as mybitmap.prev.bmp

options:
No arguments displays this help.

-h --help		Displays help
-f --file		Filename or SearchPattern to convert
			(e.g.: test.bmp, *.bmp)
-b --black		Changes the colormode to black and white.
			Create a black and white icon.
-g --gray		Store output also as grayscale bmp.
			Output filename is <name>.gray.bmp.
-p --preview		Store a preview of the created icon depending on the
			colormode as fourcolor grayscale bmp(= default)
			or black and white bmp (-b).
			Output filename is <name>.prev.bmp.
			Used to show how the image will look
			like on the device.";

		private string _targetExtention = ".om.icon";
		private string _defaultSearchPattern = "*.bmp";

		public static void Main(string[] args)
		{
			StringBuilder sb = new StringBuilder();
			sb.Append("arguments: ");
			sb.Append("args.Length = ");
			sb.Append(args.Length);
			sb.Append(" ");
			foreach(string arg in args)
			{
				sb.Append(arg);
				sb.Append(" ");
			}

			new BitmapToOMIcon(args);
		}

		/// <summary>
		/// Parsing and conversion run entirely inside the constructor, and an empty argument list
		/// only prints help.
		/// </summary>
		public BitmapToOMIcon(string[] args)
		{
			if (args.Length == 0)
			{
				DisplayHelp();
				return;
			}

			CheckArguments(args);
		}

		private void ArgumentsError()
		{
			Console.WriteLine("Arguments not correct.");
		}

		private void NoFilesFoundError()
		{
			Console.WriteLine("No files found.");
		}

		/// <summary>
		/// Flags may appear in any order and unknown arguments are ignored. If -f is repeated, the
		/// last value wins.
		/// </summary>
		private void CheckArguments(string[] args)
		{
			try{
				OMIconColorModes OMColorMode = OMIconColorModes.GrayScale;
				bool help = false;
				string file = "";
				bool storePreview = false;
				bool storeColor = false;
		
				for(int i = 0; i < args.Length; i++)
				{
					if(args[i] == "--help" 
						|| args[i] == "/help" 
						|| args[i] == "-h" 
						|| args[i] == "/h")
					{
						// A help flag stops parsing immediately, so flags after it are never read
						// and no conversion happens.
						help = true;					
						break;		
					}		
					else if (args[i] == "-f" 
						|| args[i] == "/f" 
						|| args[i] == "--file" 
						|| args[i] == "/file")
					{
						// When -f is the last argument it has no value, so an error is printed and
						// help is shown instead.
						if (i < (args.Length - 1 ))
						{
							i++;
							file = args[i];
						}
						else
						{
							help = true;
							ArgumentsError();
							break;
						}
					}
					else if (args[i] == "-p" 
						|| args[i] == "/p" 
						|| args[i] == "--preview" 
						|| args[i] == "/preview")
					{
						storePreview = true;
					}
					else if (args[i] == "-g" 
						|| args[i] == "/g" 
						|| args[i] == "--gray" 
						|| args[i] == "/gray")
					{
						storeColor = true;
					}
					else if (args[i] == "-b" 
						|| args[i] == "/b" 
						|| args[i] == "--black" 
						|| args[i] == "/black")
					{
						OMColorMode = OMIconColorModes.BlackAndWhite;
					}
				}

				if(!help && file.Length != 0)
				{
					FileInfo[] files = GetFilesToConvert(file);
					// A null result means the lookup failed. A pattern with no matches gives an
					// empty array, which simply skips the loop.
					if(files != null)
					{
						StringBuilder sb = new StringBuilder();
						sb.Append(files.Length);
						sb.Append(" files to convert:\r\n");
              
						foreach(FileInfo finfo in files)
						{
							string filename = finfo.FullName;
							try	
							{
								sb.Append("Converting file: ");
								sb.Append(finfo.Name);
                 
								byte[] bytes;
								// The source bitmap is disposed right after conversion, before any
								// files are written.
								using(Bitmap bitmap = new Bitmap(filename))
									bytes = BitmapConverter.ConvertToOMIcon(bitmap, OMColorMode, storePreview, storeColor);
								if(storePreview)
								{
									try	{
										// Replaces the extension: "C:\img\pic.bmp" becomes
										// "C:\img\pic.prev.bmp".
										string prevfile = finfo.FullName.Remove(finfo.FullName.Length - finfo.Extension.Length, finfo.Extension.Length) + ".prev.bmp";
										// Must match the folder and name where BitmapConverter
										// saved the preview.
										string srcfile = Path.Combine(Path.GetDirectoryName(Assembly.GetCallingAssembly().GetModules()[0].FullyQualifiedName), "prev.bmp");

										if(File.Exists(srcfile))									
										{
											// Overwrites any existing target, then deletes the
											// temporary file so the next input cannot pick up a
											// stale copy.
											File.Copy(srcfile, prevfile, true);
											File.Delete(srcfile);
										}
									}
									catch (Exception e) {
										System.Console.WriteLine("Error while copying preview: "+e.ToString());
									}
								}
                
								if(storeColor)
								{
									try
									{
										string grayfile = finfo.FullName.Remove(finfo.FullName.Length - finfo.Extension.Length, finfo.Extension.Length) + ".gray.bmp";
										string srcfile = Path.Combine(Path.GetDirectoryName(Assembly.GetCallingAssembly().GetModules()[0].FullyQualifiedName), "gray.bmp");

										if(File.Exists(srcfile))
										{
											File.Copy(srcfile, grayfile, true);
											File.Delete(srcfile);
										}
									}
									catch (Exception e) {
										System.Console.WriteLine("Error while copying grayscale: "+e.ToString());
									}
								}

								// Produces, for example, "pic.om.icon" from "pic.bmp"; File.Create
								// replaces an existing file.
								string filenameTarget = finfo.FullName.Remove(finfo.FullName.Length - finfo.Extension.Length, finfo.Extension.Length) + _targetExtention;
							
								FileStream fs = File.Create(filenameTarget, 4096);
								fs.Write(bytes, 0, bytes.Length);					
								fs.Flush();
								fs.Close();
								sb.Append("\tOK\r\n");
							}
							catch(Exception fe)
							{
								sb.Append("\tFailed\r\n");
								System.Console.WriteLine("CheckArguments exception: "+fe.ToString());
							}
						}
						System.Console.WriteLine("Conversion done successfully!");
					}
					else
					{
						//ERROR: no files found
						NoFilesFoundError();
					}
				}
				else
				{
					//Empty file
					DisplayHelp();
				}
			}
			catch(Exception e)
			{
				System.Console.WriteLine("CheckArguments Exception: "+e.ToString()+"\r\nArgs: "+args.ToString());
			}
		}

		private void DisplayHelp()
		{
			System.Console.WriteLine(_helpString);
		}
		
		/// <summary>
		/// Splits the argument at its last slash or backslash. "img\*.png" searches "img\" for
		/// "*.png"; "test.bmp" searches the current directory for "test.bmp"; "img\" searches
		/// "img\" for "*.bmp". Returns null if the directory or pattern is rejected.
		/// </summary>
		private FileInfo[] GetFilesToConvert(string file)
		{		
			try
			{
				int last = file.LastIndexOfAny(new char[] { '\\', '/' });
				string path = file.Substring(0, last+1);
				if(path.Length == 0)
				{
					path = Directory.GetCurrentDirectory();
				}
				string searchstring = _defaultSearchPattern;
				if(last < file.Length - 1)
				{
					searchstring = file.Substring(last+1);
				}          
				DirectoryInfo dir = new DirectoryInfo(path);
				return dir.GetFiles(searchstring);
			}
			catch(Exception e)
			{
				System.Console.WriteLine("GetFilesToConvert exception: "+e.ToString());
				return null;
			}
		}
	}
}
