#!/usr/bin/python3
"""Stand-in for a Modbus slave device, for trying and testing the program: hands on to
Debian's python3-pymodbus. It holds 100 coils, discrete inputs, holding registers and input
registers in memory, from address 0, so a write is read back and an address past 99 answers
with the illegal address exception. It answers every unit id.

    modbus_slave.py tcp PORT      serve Modbus TCP on 127.0.0.1:PORT
    modbus_slave.py rtu DEVICE    serve Modbus RTU on a serial DEVICE (19200 baud, 8N1)

The values it starts with: coil n is on when n is a multiple of 3, discrete input n when n is
even, holding register n holds 1000 + n and input register n holds 2000 + n.
"""
import sys

from pymodbus.datastore import ModbusSequentialDataBlock, ModbusServerContext, ModbusSlaveContext
from pymodbus.server import StartSerialServer, StartTcpServer
from pymodbus.transaction import ModbusRtuFramer

SIZE = 100
store = ModbusSlaveContext(
    co=ModbusSequentialDataBlock(0, [n % 3 == 0 for n in range(SIZE)]),
    di=ModbusSequentialDataBlock(0, [n % 2 == 0 for n in range(SIZE)]),
    hr=ModbusSequentialDataBlock(0, [1000 + n for n in range(SIZE)]),
    ir=ModbusSequentialDataBlock(0, [2000 + n for n in range(SIZE)]),
    zero_mode=True,
)
context = ModbusServerContext(slaves=store, single=True)

if sys.argv[1] == "tcp":
    StartTcpServer(context=context, address=("127.0.0.1", int(sys.argv[2])))
else:
    StartSerialServer(context=context, framer=ModbusRtuFramer, port=sys.argv[2],
                      baudrate=19200, bytesize=8, parity="N", stopbits=1)
