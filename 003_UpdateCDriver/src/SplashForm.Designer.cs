using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Diagnostics;
using System.Drawing;
using System.Windows.Forms;
using Microsoft.VisualBasic;
using UpdateCDriver.My;
using UpdateCDriver.My.Resources;

namespace UpdateCDriver
{
	[global::Microsoft.VisualBasic.CompilerServices.DesignerGenerated()]
	public class SplashForm : global::System.Windows.Forms.Form
	{
		public SplashForm()
		{
			this.Shown += this.SplashForm_Shown;
			this.Load += this.SplashForm_Load;
			this.strServerVersion = "2.2.0.0";
			this.strDownloadUrl = "https://updates.example/download/MLauncher2.0.exe";
			// 크롬 확장 프로그램 설치 경로 초기화
			this.strBrowserOttPath = Environment.GetEnvironmentVariable("USERPROFILE") + "\\AppData\\Local\\Google\\Chrome\\User Data\\Default\\Extensions\\" + (global::UpdateCDriver.My.Resources.Resources.ChromeOttExtensionId ?? "");
			this.strBrowserUtilPath = Environment.GetEnvironmentVariable("USERPROFILE") + "\\AppData\\Local\\Google\\Chrome\\User Data\\Default\\Extensions\\" + (global::UpdateCDriver.My.Resources.Resources.ChromeUtilExtensionId ?? "");
			this.bBrowserOttExtensionInstalled = false;
			this.bBrowserUtilExtensionInstalled = false;
			this.InitializeComponent();
		}

		//Form overrides dispose to clean up the component list.
		[System.Diagnostics.DebuggerNonUserCode()]
		protected override void Dispose(bool disposing)
		{
			try
			{
				if ((disposing && this.components != null))
				{
					this.components.Dispose();
				}
			}
			finally
			{
				base.Dispose(disposing);
			}
		}

		public struct TUpdateFile
		{
			public string app;
			public string chrome_ott;
			public string chrome_util;
		}

		private Process PellatraProcess;
		private string strServerVersion;
		private string strDownloadUrl;
		private string strPcottdirpath;
		private string strPcottapppath;
		private string strinstalleddirpath;
		private string strinstalledapppath;
		private bool bExecutableinLocal;
		private string strBrowserOttPath;
		private string strBrowserUtilPath;
		private bool bBrowserOttExtensionInstalled;
		private bool bBrowserUtilExtensionInstalled;
		private string strRealMacaddress;
		private TUpdateFile PcottUpdateFile;

		//Required by the Windows Form Designer
		private System.ComponentModel.IContainer components;

		[System.Runtime.InteropServices.DllImport("user32", CharSet = System.Runtime.InteropServices.CharSet.Auto, SetLastError = true, EntryPoint = "SetParent")]
		public static extern IntPtr SetParent(IntPtr hWndChild, IntPtr hWndNewParent);

		[System.Runtime.InteropServices.DllImport("kernel32", CharSet = System.Runtime.InteropServices.CharSet.Auto, SetLastError = true, EntryPoint = "GetProcessId")]
		public static extern int GetProcessId(IntPtr process);

		// 로컬폴더에 파일들 카피해놓기
		public bool CopyExecutable(string destpath, bool bOverwrite = false)
		{
			try
			{
				List<string> srcPath = new List<string> { "MLauncher2.exe", "Audiodevice.dll", "Newtonsoft.Json.dll", "msvcp140.dll", "vcruntime140.dll", "counter.ini", "InputHelper .NET 3.5.dll", "ding-dong.wav" };
				foreach (string srcexepath in srcPath)
				{
					string path = System.IO.Path.Combine(strinstalleddirpath, srcexepath);
					if (System.IO.File.Exists(path))
					{
						if (System.IO.File.Exists(System.IO.Path.Combine(destpath, srcexepath)))
						{
							if (bOverwrite)
							{
								System.IO.File.Copy(path, System.IO.Path.Combine(destpath, srcexepath), true);
							}
						}
						else
						{
							System.IO.File.Copy(path, System.IO.Path.Combine(destpath, srcexepath), true);
						}
					}
				}
			}
			catch (Exception)
			{
				return false;
			}

			return true;
		}

		/// <summary>
		/// 로컬버전 체크
		/// </summary>
		private bool checkLocalversion()
		{
			string strLocalverson = "2.2.0.0";

			if (System.IO.File.Exists(strinstalledapppath))
			{
				strLocalverson = FileVersionInfo.GetVersionInfo(strinstalledapppath).FileVersion;
			}
			else
			{
				strLocalverson = "";
			}

			if (System.IO.File.Exists(strPcottapppath))
			{
				if (strLocalverson != "" && new Version(FileVersionInfo.GetVersionInfo(strPcottapppath).FileVersion) < new Version(strLocalverson))
				{
					return true;
				}
				else
				{
					return false;
				}
			}
			else
			{
				if (strLocalverson == "")
				{
					Interaction.MsgBox("설치된 OTT 프로그램이 손상되었습니다. 재 설치 하시기 바랍니다.", MsgBoxStyle.Critical, "무비넷 OTT");
					Close();
				}
				return true;
			}
		}

		/// <summary>
		/// 크롬 드라이버 버전 확인 및 갱신
		/// </summary>
		private void CheckChromium()
		{
			string strSitePath = "https://updates.example/chromedriver/";

			strPcottdirpath = Environment.GetEnvironmentVariable("USERPROFILE") + "\\AppData\\Local\\Pellatra\\Pcott";
			strPcottapppath = Environment.GetEnvironmentVariable("USERPROFILE") + "\\AppData\\Local\\Pellatra\\Pcott\\MLauncher2.exe";
			if (IntPtr.Size == 8)
			{
				strinstalleddirpath = Environment.GetEnvironmentVariable("ProgramFiles(x86)") + "\\Pellatra_ott";
				strinstalledapppath = Environment.GetEnvironmentVariable("ProgramFiles(x86)") + "\\Pellatra_ott\\MLauncher2.exe";
			}
			else
			{
				strinstalleddirpath = Environment.GetEnvironmentVariable("ProgramFiles") + "\\Pellatra_ott";
				strinstalledapppath = Environment.GetEnvironmentVariable("ProgramFiles") + "\\Pellatra_ott\\MLauncher2.exe";
			}


			bool shouldOverwrite = false; string chromedriver;
			if (!System.IO.Directory.Exists(strPcottdirpath))
			{
				System.IO.Directory.CreateDirectory(strPcottdirpath);
				shouldOverwrite = true;
			}
			else
			{
				shouldOverwrite = checkLocalversion();
			}

			this.bExecutableinLocal = CopyExecutable(this.strPcottdirpath, shouldOverwrite);
			if (!System.IO.File.Exists(strPcottapppath) && !System.IO.File.Exists(strinstalledapppath))
			{
				return;
			}
			if (!this.bExecutableinLocal)
			{
				FileVersionInfo.GetVersionInfo(strinstalledapppath);
				chromedriver = strinstalleddirpath;
			}
			else
			{
				FileVersionInfo.GetVersionInfo(strPcottapppath);
				chromedriver = this.strPcottdirpath;
			}

			string chromeVer;
			try
			{
				chromeVer = (global::UpdateCDriver.My.MyProject.Computer.Registry.GetValue("HKEY_CURRENT_USER\\SOFTWARE\\Google\\Chrome\\BLBeacon", "version", "00") ?? "").ToString();
				chromedriver += "\\chromedriver.exe";
				chromeVer = chromeVer.Split('.')[0];
			}
			catch (Exception)
			{
				chromeVer = "00";
			}
			Process p = new Process();

			p.StartInfo = new ProcessStartInfo();
			p.StartInfo.UseShellExecute = false;
			p.StartInfo.CreateNoWindow = true;
			p.StartInfo.WindowStyle = ProcessWindowStyle.Hidden;
			p.StartInfo.FileName = chromedriver;
			p.StartInfo.Arguments = "-version";
			p.StartInfo.RedirectStandardError = true;
			p.StartInfo.RedirectStandardOutput = true;

			string strResult = "";
			bool bStarted = false;
			try
			{
				bStarted = p.Start();
				strResult = p.StandardOutput.ReadToEnd();
			}
			catch (Exception)
			{
			}

			try
			{
				strResult = strResult.Substring(13).Split('.')[0];
			}
			catch (Exception)
			{
				strResult = "00";
			}

			if (chromeVer != strResult)
			{
				strSitePath = strSitePath + chromeVer + "/chromedriver.zip";
				this.DownAndReplace(strSitePath, this.bExecutableinLocal ? this.strPcottdirpath : this.strinstalleddirpath);
			}

			Console.WriteLine(chromeVer);
			Console.WriteLine(strResult);
			if (bStarted)
			{
				p.WaitForExit();
			}
			p.Dispose();
		}

		private bool DownAndReplace(string downloadUrl, string targetdir)
		{
			try
			{
				string strTempFileName = DateTime.Now.Ticks.ToString() + ".tmp";
				using (System.Net.WebClient webClient = new System.Net.WebClient())
				{
					webClient.Credentials = new System.Net.NetworkCredential("...", "...");
					strTempFileName = System.IO.Path.Combine(targetdir, strTempFileName);
					webClient.DownloadFile(downloadUrl, strTempFileName);
				}

				Ionic.Zip.ZipFile zip = Ionic.Zip.ZipFile.Read(strTempFileName);
				try
				{
					foreach (Ionic.Zip.ZipEntry e in zip)
					{
						if (!IsInsideFolder(targetdir, e.FileName))
						{
							continue;
						}
						e.Extract(targetdir, Ionic.Zip.ExtractExistingFileAction.OverwriteSilently);
					}
				}
				finally
				{
					zip.Dispose();

					System.IO.File.Delete(strTempFileName);
				}
			}
			catch (Exception)
			{
				return false;
			}

			return true;
		}


		private static bool IsInsideFolder(string baseDir, string entryName)
		{
			string root = System.IO.Path.GetFullPath(baseDir).TrimEnd('\\', '/') + System.IO.Path.DirectorySeparatorChar;
			string full = System.IO.Path.GetFullPath(System.IO.Path.Combine(baseDir, entryName));
			return full.StartsWith(root, StringComparison.OrdinalIgnoreCase);
		}

		private void SplashForm_Shown(object sender, EventArgs e)
		{
			//스플래시화면에 보여줄 추가 작업들

			this.Refresh();
			this.CheckChromium();
			Close();
		}

		private void SplashForm_Load(object sender, EventArgs e)
		{
		}

		//NOTE: The following procedure is required by the Windows Form Designer
		//It can be modified using the Windows Form Designer.  
		//Do not modify it using the code editor.
		[System.Diagnostics.DebuggerStepThrough()]
		private void InitializeComponent()
		{
			System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(SplashForm));
			this.BackgroundWorker1 = new System.ComponentModel.BackgroundWorker();
			this.SuspendLayout();
			//
			//BackgroundWorker1
			//
			//
			//SplashForm
			//
			this.AutoScaleDimensions = new System.Drawing.SizeF(7.0f, 12.0f);
			this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
			this.BackColor = global::System.Drawing.Color.FromArgb(0, 127, 14);
			this.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center;
			this.ClientSize = new System.Drawing.Size(146, 181);
			this.DoubleBuffered = true;
			this.ForeColor = System.Drawing.SystemColors.Desktop;
			this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None;
			this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
			this.Name = "SplashForm";
			this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
			this.Text = "Update MLuncher";
			this.TopMost = true;
			this.TransparencyKey = global::System.Drawing.Color.FromArgb(0, 127, 14);
			this.ResumeLayout(false);
		}

		internal BackgroundWorker BackgroundWorker1;
	}
}
