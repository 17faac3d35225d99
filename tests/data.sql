INSERT INTO hd_notification VALUES (1, 'older of account 1', '2026-11-02'),
    (1, 'newer of account 1', '2026-12-01'), (2, 'of account 2', '2026-12-01');
INSERT INTO hd_trade_event VALUES (1, '2026-12-20', 'late December of account 1'),
    (1, '2026-12-03', 'early December of account 1'), (1, '2026-11-15', 'November of account 1'),
    (2, '2026-12-10', 'December of account 2');
