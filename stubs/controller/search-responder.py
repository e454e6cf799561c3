#!/usr/bin/env python3
"""Stand-in for the central controller's answer to the address search (MulticastMultiSearcher).

Listens on UDP 31048 in the multicast group 224.0.0.1 on the interface given as the argument and
answers every search datagram (ff 10 48 02 ..) to its sender with the controller's reply: header
ff 10 48 12 01, then the Ethernet block (MAC, IP address, netmask of that interface), the WiFi block
(all zero: no WiFi) and the model name, padded to 16 bytes.
Usage: search-responder.py IFACE [MODEL]   (started by search-net.sh inside its namespace)
"""
import fcntl, socket, struct, sys

PORT, GROUP = 31048, "224.0.0.1"
iface = sys.argv[1]
model = (sys.argv[2] if len(sys.argv) > 2 else "BMS-IWF0320").encode("ascii").ljust(16)[:16]

s = socket.socket(socket.AF_INET, socket.SOCK_DGRAM)
ifreq = struct.pack("256s", iface.encode()[:15])
ip = fcntl.ioctl(s.fileno(), 0x8915, ifreq)[20:24]  # SIOCGIFADDR
mask = fcntl.ioctl(s.fileno(), 0x891B, ifreq)[20:24]  # SIOCGIFNETMASK
with open("/sys/class/net/%s/address" % iface) as f:
    mac = bytes.fromhex(f.read().strip().replace(":", ""))
reply = b"\xff\x10\x48\x12\x01" + mac + ip + mask + bytes(14) + model

s.setsockopt(socket.SOL_SOCKET, socket.SO_REUSEADDR, 1)
s.bind(("", PORT))
s.setsockopt(socket.IPPROTO_IP, socket.IP_ADD_MEMBERSHIP, socket.inet_aton(GROUP) + ip)
print("answering searches on %s as %s" % (iface, socket.inet_ntoa(ip)), flush=True)
while True:
    data, sender = s.recvfrom(2048)
    if data[:4] == b"\xff\x10\x48\x02":
        s.sendto(reply, sender)
        print("answered %s:%d" % sender, flush=True)
