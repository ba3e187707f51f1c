/*
 * Reads a board's firmware version over a USB serial converter or the LAN and shows it as four
 * dot-separated numbers. A click runs GetVersionMain, which first tries to open the next matching
 * COM port and otherwise sets up UDP broadcasting and a TCP listener. The fields comPhase and
 * netPhase carry each link's progress between calls. timerView_Tick then sends the request frame,
 * polls for the reply every 50 ms and parses it. Any failure resets the phases and calls
 * GetVersionMain again, so the next port or a fresh listener is tried. ServerThread only waits for
 * the board's TCP connection and hands control back to the UI thread through Invoke.
 */
using System;
using System.ComponentModel;
using System.Data;
using System.Drawing;
using System.Linq;
using System.Net;
using System.Net.Sockets;
using System.Threading;
using System.Windows.Forms;
using System.IO.Ports;
using System.Text.RegularExpressions;
using System.Management;

namespace GetVersion {
    public class frmGetVersion : Form {
        private System.ComponentModel.IContainer components;
        private System.Windows.Forms.Label lblGetVersion;
        private System.Windows.Forms.ComboBox cmbBordNumber;
        private System.Windows.Forms.Button btnGetVersion;
        private System.Windows.Forms.Label label1;
        private System.Windows.Forms.Label label2;
        private System.Windows.Forms.Timer timerView;
        private SerialPort serialPort;

        /// <summary>
        /// LAN progress: 0 means no UDP socket yet, 1 means the listener must be torn down and
        /// restarted, and 2 means the listener is ready to start. 3 means broadcasting while
        /// waiting for the board to connect, 4 means connected and ready to send, 5 means waiting
        /// for the reply and 6 means the reply was handled.
        /// </summary>
        public int netPhase;
        /// <summary>
        /// Serial progress: 1 sends the board query, 2 waits for its reply, 3 sends the version
        /// request and 4 waits for the version reply. It returns to 0, meaning no port is open,
        /// when the port is closed or fails.
        /// </summary>
        public int comPhase;
        /// <summary>
        /// Index among the matching converters of the next COM port to try. It is reset to 0 on
        /// each click and raised before each open attempt, so a rejected or failing port is skipped
        /// on the next GetVersionMain call.
        /// </summary>
        public int comPortCount;
        private DateTime comTimeout;
        /// <summary>
        /// UDP broadcasts go to this port, and the TCP listener uses it plus the board number.
        /// </summary>
        public int portNumber = 10000;
        public int rcvDataCount;
        /// <summary>
        /// Broadcast datagram made of four header bytes, this host's IPv4 address and the board
        /// number.
        /// </summary>
        public Byte[] udpData = new byte[9];
        /// <summary>
        /// Receive buffer shared by both links; rcvDataCount is the number of bytes in it that are
        /// still unparsed.
        /// </summary>
        public Byte[] rcvData = new byte[1000];
        private UdpClient broadcast;
        private TcpListener listener;
        private TcpClient server;
        private NetworkStream stream;
        private Thread svrthread;

        //
        // コンポーネント デザイナで使用されます。
        //
        protected override void Dispose(bool disposing) {
            if ( disposing && (components != null) ) {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        //
        // コンポーネントを再作成する必要がある場合は、次の方法を使用して変更してください。
        // コード エディタを使用して次のプロシージャを変更しないでください。
        //
        private void InitializeComponent() {
            this.components = new System.ComponentModel.Container();
            this.lblGetVersion = new System.Windows.Forms.Label();
            this.cmbBordNumber = new System.Windows.Forms.ComboBox();
            this.btnGetVersion = new System.Windows.Forms.Button();
            this.label1 = new System.Windows.Forms.Label();
            this.label2 = new System.Windows.Forms.Label();
            this.timerView = new System.Windows.Forms.Timer(this.components);
            this.serialPort = new System.IO.Ports.SerialPort(this.components);
            this.SuspendLayout();
            // 
            // lblGetVersion
            // 
            this.lblGetVersion.BackColor = System.Drawing.Color.White;
            this.lblGetVersion.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
            this.lblGetVersion.Font = new System.Drawing.Font("MS UI Gothic", 14.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.lblGetVersion.Location = new System.Drawing.Point(149, 75);
            this.lblGetVersion.Name = "lblGetVersion";
            this.lblGetVersion.Size = new System.Drawing.Size(135, 26);
            this.lblGetVersion.TabIndex = 0;
            this.lblGetVersion.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // cmbBordNumber
            // 
            this.cmbBordNumber.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cmbBordNumber.Font = new System.Drawing.Font("MS UI Gothic", 14.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.cmbBordNumber.FormattingEnabled = true;
            this.cmbBordNumber.Location = new System.Drawing.Point(352, 27);
            this.cmbBordNumber.Name = "cmbBordNumber";
            this.cmbBordNumber.Size = new System.Drawing.Size(58, 27);
            this.cmbBordNumber.TabIndex = 1;
            this.cmbBordNumber.SelectedIndexChanged += new System.EventHandler(this.cmbBordNumber_SelectedIndexChanged);
            // 
            // btnGetVersion
            // 
            this.btnGetVersion.Font = new System.Drawing.Font("MS UI Gothic", 14.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.btnGetVersion.Location = new System.Drawing.Point(299, 73);
            this.btnGetVersion.Name = "btnGetVersion";
            this.btnGetVersion.Size = new System.Drawing.Size(111, 28);
            this.btnGetVersion.TabIndex = 2;
            this.btnGetVersion.Text = "読み出し";
            this.btnGetVersion.UseVisualStyleBackColor = true;
            this.btnGetVersion.Click += new System.EventHandler(this.btnGetVersion_Click);
            // 
            // label1
            // 
            this.label1.AutoSize = true;
            this.label1.Font = new System.Drawing.Font("MS UI Gothic", 14.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.label1.Location = new System.Drawing.Point(253, 31);
            this.label1.Name = "label1";
            this.label1.Size = new System.Drawing.Size(93, 19);
            this.label1.TabIndex = 3;
            this.label1.Text = "ボード番号";
            // 
            // label2
            // 
            this.label2.AutoSize = true;
            this.label2.Font = new System.Drawing.Font("MS UI Gothic", 14.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.label2.Location = new System.Drawing.Point(20, 79);
            this.label2.Name = "label2";
            this.label2.Size = new System.Drawing.Size(119, 19);
            this.label2.TabIndex = 4;
            this.label2.Text = "バージョン番号";
            // 
            // timerView
            // 
            this.timerView.Interval = 1000;
            this.timerView.Tick += new System.EventHandler(this.timerView_Tick);
            // 
            // frmGetVersion
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 12F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(445, 147);
            this.Controls.Add(this.label2);
            this.Controls.Add(this.label1);
            this.Controls.Add(this.btnGetVersion);
            this.Controls.Add(this.cmbBordNumber);
            this.Controls.Add(this.lblGetVersion);
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "frmGetVersion";
            this.Text = "MR540/580 FW GetVersion";
            this.Load += new System.EventHandler(this.frmGetVersion_Load);
            this.ResumeLayout(false);
            this.PerformLayout();

        }

        public frmGetVersion() {
            InitializeComponent();
        }

        private void AppExit(object sender, EventArgs e) {
            GetVersionMainEnd();
        }

        private void frmGetVersion_Load(object sender, EventArgs e) {
            // Registered here so the sockets and server thread are released when the application
            // exits.
            Application.ApplicationExit += new EventHandler(AppExit);

            cmbBordNumber.Items.Add("0");
            cmbBordNumber.Items.Add("1");
            cmbBordNumber.Items.Add("2");
            cmbBordNumber.Items.Add("3");
            cmbBordNumber.Items.Add("4");
            cmbBordNumber.Items.Add("5");
            cmbBordNumber.Items.Add("6");
            cmbBordNumber.Items.Add("7");
            cmbBordNumber.Items.Add("8");
            cmbBordNumber.Items.Add("9");
            cmbBordNumber.Items.Add("10");
            cmbBordNumber.Items.Add("11");
            cmbBordNumber.Items.Add("12");
            cmbBordNumber.Items.Add("13");
            cmbBordNumber.Items.Add("14");
            cmbBordNumber.Items.Add("15");
            // Board numbers 0 to 15; both links use the selected index directly as the board
            // number.
            cmbBordNumber.SelectedIndex = 0;
            netPhase = 0;
            comPhase = 0;
            rcvDataCount = 0;
        }

        private void cmbBordNumber_SelectedIndexChanged(object sender, EventArgs e) {
            // A new board number needs a listener on a different port, so an active LAN setup goes
            // back to the reset phase for the next read.
            if (netPhase >= 2) {
                netPhase = 1;
            }
        }

        /// <summary>
        /// Each resource is closed in its own try, so one that is still null or already closed does
        /// not stop the others from being released.
        /// </summary>
        private void GetVersionMainEnd() {
            try {
                listener.Stop();
            } catch (Exception) {
            }
            try {
                stream.Close();
            } catch (Exception) {
            }
            try {
                server.Close();
            } catch (Exception) {
            }
            try {
                svrthread.Abort();
            } catch (Exception) {
            }
        }

        /// <summary>
        /// Advances whichever link can move forward, and runs on each click and again after every
        /// failure or rejected reply. When a serial port opens, the method returns before any LAN
        /// step runs.
        /// </summary>
        private void GetVersionMain() {
            lblGetVersion.Text = "";

            // RS232C通信可能かの判定の初回処理
            if (comPhase == 0) {
                Regex converterName = new Regex("NOVA electronics USB to RS232C Converter Virtual COM Port");
                Regex portName = new Regex("(COM[1-9][0-9]?[0-9]?)");

                ManagementClass mc = new ManagementClass("Win32_PnPEntity");
                ManagementObjectCollection collection = mc.GetInstances();

                int count = 0;
                foreach (ManagementObject m in collection) {
                    object propValue = m.GetPropertyValue("Name");
                    // Only devices whose name matches the converter pattern and contains a COM
                    // port name count; count numbers these matches in enumeration order.
                    if (propValue != null && converterName.IsMatch(propValue.ToString()) && portName.IsMatch(propValue.ToString())) {
                        // Picks the comPortCount-th match. Because comPortCount is raised before
                        // Open, a failed open leaves count equal to it after count++, so the next
                        // match is tried in the same pass. For example, with comPortCount 0 and
                        // the first port busy, the second match is opened.
                        if (count == comPortCount) {
                            try {
                                // Using the serial link drops an active LAN setup back to the
                                // reset phase.
                                if (netPhase >= 2) {
                                    netPhase = 1;
                                }
                                comPortCount++;
                                serialPort.PortName = portName.Match(propValue.ToString()).Value;
                                serialPort.Open();
                                // A 1 ms interval makes timerView_Tick send the board query almost
                                // at once.
                                setInterval(1);
                                comPhase++;
                                return;
                            }
                            catch (Exception) {
                            }
                        }
                        count++;
                    }
                }
            }

            // LAN通信可能かのチェックの初回処理
            if (netPhase == 0) {
                // Uses the first IPv4 address of this host for which the UDP socket can be
                // created; if none succeeds, netPhase stays 0 and the next call tries again.
                for (int i = 0; i < Dns.GetHostEntry(Dns.GetHostName()).AddressList.Length; i++) {
                    if (Dns.GetHostEntry(Dns.GetHostName()).AddressList[i].AddressFamily == AddressFamily.InterNetwork) {
                        // ブロードキャスト
                        try {
                            Byte[] ip = Dns.GetHostEntry(Dns.GetHostName()).AddressList[i].GetAddressBytes();
                            udpData[0] = 0x43;
                            udpData[1] = 0x4d;
                            udpData[2] = 0x44;
                            udpData[3] = 0x20;
                            // Bytes 4 to 7 carry this host's IPv4 address. Byte 8 gets the board
                            // number before every send.
                            udpData[4] = ip[0];
                            udpData[5] = ip[1];
                            udpData[6] = ip[2];
                            udpData[7] = ip[3];

                            // Binds local port portNumber on every interface; the same socket is
                            // then used to send the broadcasts.
                            IPEndPoint broadcastEP = new IPEndPoint(IPAddress.Any, portNumber);
                            broadcast = new UdpClient(broadcastEP);
                            netPhase = 2;
                        } catch (Exception) {
                            continue;
                        }
                        break;
                    }
                }
            }

            // LAN通信リスナーのリセット
            if (netPhase == 1) {
                // Closes the old listener, connection and thread, then blocks the UI thread for
                // one second before the listener is recreated.
                GetVersionMainEnd();
                Thread.Sleep(1000);
                netPhase = 2;
            }

            // LAN通信のリスナー開始
            if (netPhase == 2) {
                try {
                    // Listens on portNumber plus the board number, so board 3 listens on 10003,
                    // while the broadcast always goes to 10000.
                    listener = new TcpListener(IPAddress.Any, portNumber + cmbBordNumber.SelectedIndex);
                    try {
                        // A failure to enable NAT traversal is ignored, and the listener still
                        // starts.
                        listener.AllowNatTraversal(true);
                    } catch (SocketException) {
                    }
                    listener.Start();
                    svrthread = new Thread(ServerThread);
                    svrthread.Start();
                    // If the listener cannot start, netPhase stays 2 and the next call retries.
                    netPhase = 3;
                } catch (Exception) {
                }
            }

            // ブロードキャスト
            if (netPhase == 3) {
                try {
                    // The board number is rewritten at every broadcast, so a changed selection
                    // goes out on the next send.
                    udpData[8] = (Byte)(cmbBordNumber.SelectedIndex);
                    broadcast.Send(udpData, 9, "255.255.255.255", portNumber);
                } catch (Exception) {
                }
            }

            // LAN通信リスナーの確定
            if (netPhase >= 4) {
                // When already connected, going back to 4 makes the next tick send a new version
                // request over the existing connection.
                netPhase = 4;
                setInterval(1);
            }
        }

        private void btnGetVersion_Click(object sender, EventArgs e) {
            // Each click starts the converter search again from the first matching port.
            comPortCount = 0;
            GetVersionMain();
        }

        /// <summary>
        /// Lets ServerThread run setInterval on the UI thread, which owns timerView.
        /// </summary>
        private delegate void SetIntervalDelegate(int interval);

        /// <summary>
        /// Sets the delay before the next tick and starts the timer; 1 ms means act at once, and 50
        /// ms is the polling rate while waiting for a reply.
        /// </summary>
        private void setInterval(int interval) {
            timerView.Interval = interval;
            timerView.Enabled = true;
        }

        /// <summary>
        /// Runs on its own thread and blocks in AcceptTcpClient until the board connects. If the
        /// listener is stopped first, the exception is swallowed and the thread ends.
        /// </summary>
        private void ServerThread() {
            try {
                server = listener.AcceptTcpClient();
                stream = server.GetStream();
                // Reads and writes on the connection give up after 10 seconds.
                stream.ReadTimeout = 10000;
                stream.WriteTimeout = 10000;
                netPhase = 4;
                SetIntervalDelegate d = new SetIntervalDelegate(setInterval);
                object[] args = { 1 };
                this.Invoke(d, args);
            } catch (Exception) {
            }

        }

        private void timerView_Tick(object sender, EventArgs e) {
            // Send phases are serial phases 1 and 3 and LAN phase 4.
            if ((netPhase == 4) || (comPhase == 1) || (comPhase == 3)) {
                try {
                    // The ten-byte request holds four header bytes and the big-endian total length
                    // 0x000a (10). Byte 6 is command 0x11 for the version or 0x03 for the board
                    // query, and fixed bytes follow.
                    Byte[] sndData = { 0x43, 0x4d, 0x44, 0x20, 0x00, 0x0a, 0x11, 0x01, 0x00, 0x00 };
                    if (comPhase == 1) {
                        // Serial phase 1 first asks which board is behind the converter.
                        sndData[6] = 0x03;
                    }
                    if ( (comPhase == 1) || (comPhase == 3) ) {
                        serialPort.Write(sndData, 0, 10);
                        comPhase++;
                        // A device that has not answered 10 seconds after the request is given
                        // up like a failed converter.
                        comTimeout = DateTime.Now.AddSeconds(10);
                    }
                    else {
                        stream.Write(sndData, 0, 10);
                        netPhase++;
                    }
                    setInterval(50);
                } catch (Exception) {
                    // A send failure drops the serial port and any active LAN setup back to their
                    // start phases, then retries through GetVersionMain, which moves on to the
                    // next converter.
                    try {
                        serialPort.Dispose();
                    } catch(Exception) {
                    }
                    comPhase = 0;
                    if (netPhase >= 2) {
                        netPhase = 1;
                    }
                    timerView.Enabled = false;
                    GetVersionMain();
                }
            }
            else if ((netPhase == 5) || (comPhase == 2) || (comPhase == 4)) {
                try {
                    if ((comPhase == 2) || (comPhase == 4)) {
                        if (DateTime.Now > comTimeout) {
                            throw new TimeoutException();
                        }
                        Int32 size = serialPort.BytesToRead;
                        // Under Mono a read of nothing waits for the next byte, so only what has
                        // arrived is read.
                        if (size > 0) {
                            serialPort.Read(rcvData, rcvDataCount, size);
                        }
                        rcvDataCount += size;
                    }
                    else {
                        // Takes one byte at a time while the socket has data, stopping at the
                        // 1000-byte buffer size.
                        while (stream.DataAvailable == true) {
                            stream.Read(rcvData, rcvDataCount, 1);
                            rcvDataCount++;
                            if (rcvDataCount >= 1000) {
                                break;
                            }
                        }
                    }
                    // Scans for a frame header, and a frame is examined only when at least 10
                    // bytes are buffered from i onward.
                    for (int i = 0; i < rcvDataCount - 9; i++) {
                        if ((rcvData[i] == 0x43) && (rcvData[i + 1] == 0x4d) && (rcvData[i + 2] == 0x44) && (rcvData[i + 3] == 0x20)) {
                            // The length is big-endian over bytes 4 and 5 and counts the whole
                            // frame from the header; for example, 0x00 0x0e gives 14.
                            Int32 dataLen = (rcvData[i + 4] << 8) + rcvData[i + 5];
                            // An incomplete frame is left in the buffer, and a later tick retries
                            // once more bytes have arrived.
                            if (rcvDataCount - i >= dataLen) {
                                if (rcvData[i + 6] == 0x11) {
                                    // A version reply is 14 bytes with status byte 9 equal to 0,
                                    // and bytes 10 to 13 become the text, so 1, 2, 0, 5 shows
                                    // 1.2.0.5. Any other 0x11 reply ends the read and leaves the
                                    // label empty.
                                    if ((dataLen == 0x0e) && (rcvData[i + 9] == 0x00)) {
                                        lblGetVersion.Text = string.Format("{0}.{1}.{2}.{3}", rcvData[i + 10], rcvData[i + 11], rcvData[i + 12], rcvData[i + 13]);
                                    }
                                    // Discards everything buffered and stops the timer, which
                                    // finishes this read.
                                    rcvDataCount = 0;
                                    if (netPhase == 5) {
                                        netPhase++;
                                    }
                                    if (comPhase == 4) {
                                        serialPort.Close();
                                        comPhase = 0;
                                    }
                                    timerView.Enabled = false;
                                    break;
                                }
                                else if (rcvData[i + 6] == 0x03) {
                                    // The board reply is accepted only in serial phase 2, with
                                    // length 11, status 0 and byte 10 equal to the selected board.
                                    // Anything else closes the port and tries the next converter.
                                    if ((comPhase == 2) && (dataLen == 0x0b) && (rcvData[i + 9] == 0x00) && (rcvData[i + 10] == cmbBordNumber.SelectedIndex)) {
                                        // ターゲットボード一致時の処理
                                        setInterval(1);
                                        comPhase++;
                                    }
                                    else {
                                        serialPort.Close();
                                        comPhase = 0;
                                        rcvDataCount = 0;
                                        timerView.Enabled = false;
                                        GetVersionMain();
                                        break;
                                    }
                                }
                                // A frame that does not end the read is dropped by shifting the
                                // remaining bytes to the buffer start. Setting i to -1 then
                                // restarts the scan from index 0.
                                for (int j = 0; j < rcvDataCount - (i + dataLen); j++) {
                                    rcvData[j] = rcvData[j + (i + dataLen)];
                                }
                                rcvDataCount -= i + dataLen;
                                i = -1;
                            }
                        }
                    }
                } catch (Exception) {
                    // A timeout or read failure resets the same way as a send failure, so the next
                    // converter or a fresh listener is tried.
                    try {
                        serialPort.Dispose();
                    } catch (Exception) {
                    }
                    comPhase = 0;
                    if (netPhase >= 2) {
                        netPhase = 1;
                    }
                    timerView.Enabled = false;
                    GetVersionMain();
                }
            }
        }
    }
}
